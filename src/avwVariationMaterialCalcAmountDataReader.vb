' Opens a forward-only reader over the same three aVariationMaterials columns, filtered by one ID
' (0 reads all rows) and sorted by Order. Open first disposes whatever the previous Open left
' behind. init_reader then resolves the transaction, rebuilds the order strings and creates a new
' DataStore, after which Open builds the SQL and returns the IDataReader from ExecuteReader. The
' caller reads it and then calls Close or Dispose, which closes the reader and the connection and
' disposes the store.
Imports Deklarit.Utils
Imports Deklarit.Data


Public Class avwVariationMaterialCalcAmountDataReader
    Implements IDisposable

    ''' <summary>
    ''' Transaction for the connection, either set by the caller or taken from the thread slot in
    ''' Initialize; m_TransactionFromSlot marks the second case so the slot is read again on the
    ''' next Open.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String

    Private filterString, filterStringCond, orderString, reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String

    Private sWhereString As String

    ''' <summary>
    ''' Makes Dispose run only once per Open; init_reader and Initialize reset it so the next
    ''' Dispose releases the new resources.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaVariationMaterialsSelect3 As ReadWriteCommand
    Private aVariationMaterialsSelect3 As IDataReader

    Public Sub New()
        MyBase.New()
        Init_order_Avariationmaterials()

        ' Initialize order string
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    ''' <summary>
    ''' Runs on every Open, so changes to Order made between calls take effect and each Open gets
    ''' its own DataStore.
    ''' </summary>
    Private Sub init_reader()

        Initialize()

        ' Initialize order string
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Open slot for parameters of the default database object and 
        ' the default store
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open( _
        intID As Int64) As IDataReader


        ' Releases the previous reader, connection and store first; on the first Open those fields
        ' are Nothing and each step checks for that.
        Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[VariationMaterialID], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialQuantity]" & _
                  " FROM [aVariationMaterials] TM1"
        sWhereString = ""

        If intID <> 0 Then
            If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
                sWhereString = sWhereString & " and (TM1.[VariationMaterialID] = " & Deklarit.Utils.StringUtil.Str(intID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[VariationMaterialID] = " & Deklarit.Utils.StringUtil.Str(intID, 12, 0) & ")"
            End If
        End If


        If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        ' No default sort is added, so with an empty Order the row order is whatever the server
        ' returns.
        If orderString.TrimEnd(New Char() {" "c}) <> "".TrimEnd(New Char() {" "c}) Then
            scmdbuf = scmdbuf & orderString
        End If

        cmaVariationMaterialsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaVariationMaterialsSelect3.ErrorMask = cmaVariationMaterialsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoException

        ' Without a transaction the command behaviour comes from
        ' Configuration.ReaderCommandBehavior; inside a transaction CommandBehavior.Default is
        ' used.
        aVariationMaterialsSelect3 = cmaVariationMaterialsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        ' The caller reads this reader but must still call Close or Dispose on this object to
        ' release the connection and the store.
        Return aVariationMaterialsSelect3
    End Function

    ''' <summary>
    ''' The nested Finally blocks make the connection close and Cleanup run even if closing the
    ''' reader throws.
    ''' </summary>
    Sub Dispose() _
        Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If aVariationMaterialsSelect3 IsNot Nothing Then aVariationMaterialsSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose.
    ''' </summary>
    Sub Close()
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same clause building as the adapter's GetOrderString: items whose flag equals AscendingOrder
    ''' keep their direction, the others get DESC, and an empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim order As String
        Dim itemOrder As OrderAttribute
        Dim separator As String
        order = ""
        separator = ""
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        For Each itemOrder In ListOrder
            If itemOrder.OrderAttributeAscending = AscendingOrder Then
                order = order & separator & " " & itemOrder.OrderAttributeString
            Else
                order = order & separator & " " & itemOrder.OrderAttributeString & " DESC"
            End If
            separator = ", "
        Next
        Return order
    End Function

    Private Sub Init_order_Avariationmaterials()
        Order = New ArrayList
    End Sub

    ''' <summary>
    ''' Separate from the adapter's OrderAttribute and keyed by this class's own Attribute enum, so
    ''' only items of this type belong in this Order list.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
    End Class

    ' Attribute indexes as public enumeration
    Public Enum Attribute As Int32
        ''' <summary>
        ''' Each value indexes attributeNames, so the enum and the array must stay in the same
        ''' order.
        ''' </summary>
        VariationMaterialID = 0
        VariationMaterialCostEx = 1
        VariationMaterialQuantity = 2
    End Enum

    ' Attribute names 
    Private Shared attributeNames As String() = {"TM1.[VariationMaterialID]", "TM1.[VariationMaterialCostEx]", "TM1.[VariationMaterialQuantity]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Int32))
    End Function

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' A transaction set through the Transaction property is kept; otherwise the one in the
    ''' thread's named DeklaritTransaction slot is used, read again on every Open.
    ''' </summary>
    Private Sub Initialize()
        ' Called from init_reader before the new DataStore is created, so the transaction is
        ' resolved before Open requests its connection.
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        sWhereString = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
