' Opens a forward-only reader over aChargeType rows whose description starts with a given text and
' whose category contains another, optionally narrowed by Filter and sorted by Order. Open first
' disposes any earlier reader, then builds a fresh DataStore and connection, resolves the
' transaction and runs the SELECT. It returns the live IDataReader to the caller. The caller reads
' rows and then calls Close or Dispose, which closes the reader, the connection and the DataStore
' in that order.
Option Strict On

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwChargeTypeDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Guards Dispose so each opened reader is released only once. init_reader resets it for every
    ''' Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV8strDesc As String
    Private lV9strCate As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaChargeTypeSelect3 As ReadWriteCommand
    Private aChargeTypeSelect3 As IDataReader
    Private Shared attributeNames As String() = {"TM1.[ChargeTypeID]", "TM1.[ChargeTypeDescription]", "TM1.[ChargeTypeRate]", "TM1.[ChargeTypeHyRate]", "TM1.[ChargeTypeCategory]"}

    Public Sub New()

        Init_order_Achargetype()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Builds the ORDER BY text from Order as it stands now, so Order must be set before Open.
    ''' </summary>
    Private Sub init_reader()

        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' A new DataStore per Open, since Dispose releases the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal strDescription As String, ByVal strCategory As String) As IDataReader

        ' Releases the previous reader before reusing the fields. On the first call nothing is
        ' open yet, which is why Cleanup checks dsDefault for Nothing.
        Me.Dispose()

        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' An unset Filter concatenates as "", leaving only the description and category
        ' conditions.
        m_WhereString = " WHERE " & filterString & " " & " (TM1.[ChargeTypeDescription] like @strDescription) AND (TM1.[ChargeTypeCategory] like '%' + @strCategory + '%')"
        scmdbuf = "SELECT TM1.[ChargeTypeID], TM1.[ChargeTypeDescription], TM1.[ChargeTypeRate], TM1.[ChargeTypeHyRate], TM1.[ChargeTypeCategory] FROM [aChargeType] TM1" & m_WhereString & " " & orderString & "  "

        cmaChargeTypeSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none, so a command that already carries
        ' them gets no duplicates.
        If cmaChargeTypeSelect3.IDbCommand.Parameters.Count = 0 Then

            cmaChargeTypeSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))

            cmaChargeTypeSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", DbType.AnsiString, 250))

        End If

        ' The trimmed criteria are padded with '%' to 250 characters, making the description a
        ' prefix match. An empty criterion matches any non-null value.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")

        lV9strCate = StringUtil.PadRight(StringUtil.RTrim(strCategory), 250, "%")

        cmaChargeTypeSelect3.SetParameter(0, lV8strDesc)

        cmaChargeTypeSelect3.SetParameter(1, lV9strCate)
        cmaChargeTypeSelect3.ErrorMask = cmaChargeTypeSelect3.ErrorMask Or ErrorMask.Lock

        ' Without a transaction, the configured reader behavior is used; inside a transaction,
        ' CommandBehavior.Default is used.
        aChargeTypeSelect3 = cmaChargeTypeSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The caller owns this reader until Close or Dispose, which also closes the connection it
        ' uses.
        Open = aChargeTypeSelect3

    End Function

    ''' <summary>
    ''' The nested Try/Finally blocks still close the connection and dispose the DataStore if
    ''' closing the reader throws. m_Disposed is set first, so repeated calls do nothing.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                If aChargeTypeSelect3 IsNot Nothing Then aChargeTypeSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Overloads Sub Close()
        Me.Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Directions are kept when AscendingOrder is True and flipped when it is False. An empty list
    ''' yields "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderItem As OrderAttribute
        Dim strOrder As String
        Dim sSeparator As String

        strOrder = ""
        sSeparator = ""
        If ListOrder.Count > 0 Then
            sSeparator = " ORDER BY "
        End If
        For Each orderItem In ListOrder
            If orderItem.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & sSeparator & " " & orderItem.OrderAttributeString
            Else
                strOrder = strOrder & sSeparator & " " & orderItem.OrderAttributeString & " DESC"
            End If
            sSeparator = ", "
        Next
        Return strOrder
    End Function

    ''' <summary>
    ''' Stores the raw condition and the fragment that Open places after WHERE.
    ''' </summary>
    Public Overloads Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Achargetype()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

        Return attributeNames(attribute)

    End Function

    Protected Sub Cleanup()

        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        m_WhereString = ""
        lV8strDesc = ""
        lV9strCate = ""

        ' Takes the transaction from the thread data slot unless one was assigned explicitly
        ' through the property.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

    ''' <summary>
    ''' Entry for Order; resolves its column text from attributeNames when constructed.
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

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Values index attributeNames, so the order must match.
    ''' </summary>
    Public Enum Attribute
        ChargeTypeID
        ChargeTypeDescription
        ChargeTypeRate
        ChargeTypeHyRate
        ChargeTypeCategory
    End Enum

End Class
