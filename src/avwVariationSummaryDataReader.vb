' Runs a read over variation summary rows joined to their charge type and hands the open
' IDataReader to the caller. Filtering is by job and variation number, with an optional sort. Open
' calls init_reader, which releases any earlier store and re-reads the ambient transaction through
' Initialize. It then builds a new DataStore, gets a connection, composes the SQL and executes it.
' Sort order comes from OrderAttribute items placed in the Order list before Open. Dispose or
' Close releases the reader, the connection and the store, in that order.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwVariationSummaryDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Dim scmdbuf As String
    Dim sWhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    ''' <summary>
    ''' Indexed by the Attribute enum's values, so its entries must stay in the same order as that
    ''' enum's members.
    ''' </summary>
    Private Shared attributeNames() As String = { _
                "TM1.[VariationSummaryID]", _
                "T2.[ChargeTypeDescription]", _
                "T2.[ChargeTypeRate]", _
                "TM1.[VariationSummaryCharge]", _
                "TM1.[VariationSummaryQuantity]", _
                "TM1.[VariationSummaryQuoted]", _
                "TM1.[VariationSummaryVariance]", _
                "TM1.[VariationSummaryTotal]", _
                "TM1.[VariationSummaryVarianceTotal]" _
            }

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaVariationsSummarySelect3 As ReadWriteCommand
    Private aVariationsSummarySelect3 As IDataReader

    Public Sub New()

        ' Starting with an empty list makes GetOrderString return an empty string, so an Open with
        ' no sort set adds no ORDER BY.
        Init_order_Avariationssummary()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()

        ' A second Open on the same instance first releases the previous reader, connection and
        ' store, then starts fresh.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        ' Recomputed on every Open, so changes to Order made after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


        dsDefault = New DataStore(New SqlServer2005Handler(), _
                                                       "System.Data.SqlClient", _
                                                       Configuration.ConnectionString, _
                                                       DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly assigned transaction is then kept across later Opens rather than
            ' replaced from the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal lngJobID As Int64, _
                        ByVal intVariationNumber As Int32 _
                        ) As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The SELECT also returns ChargeTypeID, VariationSummaryNumber and JobID after the nine
        ' columns listed in attributeNames.
        scmdbuf = "SELECT " & "TM1.[VariationSummaryID], " & "T2.[ChargeTypeDescription], " & "T2.[ChargeTypeRate], " & "TM1.[VariationSummaryCharge], " & "TM1.[VariationSummaryQuantity], " & "TM1.[VariationSummaryQuoted], " & "TM1.[VariationSummaryVariance], " & "TM1.[VariationSummaryTotal], " & "TM1.[VariationSummaryVarianceTotal], " & "TM1.[ChargeTypeID], " & "TM1.[VariationSummaryNumber], " & "TM1.[JobID] " & "FROM ([aVariationsSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])"

        sWhereString = ""

        ' Zero means no job filter; with both arguments zero the query has no WHERE clause.
        If (lngJobID <> 0) Then
            If ("".TrimEnd(" ") = sWhereString.TrimEnd(" ")) Then
                sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If

        ' For example, jobID 42 with variation 3 yields two conditions joined by "and", each value
        ' formatted by StringUtil.Str to widths 12 and 5.
        If (intVariationNumber <> 0) Then
            If ("".TrimEnd(" ") = sWhereString.TrimEnd(" ")) Then
                sWhereString = sWhereString & " (TM1.[VariationSummaryNumber] = " & StringUtil.Str(intVariationNumber, 5, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[VariationSummaryNumber] = " & StringUtil.Str(intVariationNumber, 5, 0) & ")"
            End If
        End If

        If ("".TrimEnd(" ") <> sWhereString.TrimEnd(" ")) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        If (orderString.TrimEnd(" ") <> "".TrimEnd(" ")) Then
            scmdbuf = scmdbuf & orderString
        End If
        cmaVariationsSummarySelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Adds the RecordNotFound flag to whatever error mask the command already has.
        cmaVariationsSummarySelect3.ErrorMask = cmaVariationsSummarySelect3.ErrorMask Or ErrorMask.RecordNotFound
        ' Uses the configured reader behaviour only when no transaction is in play; inside a
        ' transaction it uses CommandBehavior.Default.
        aVariationsSummarySelect3 = cmaVariationsSummarySelect3.ExecuteReader(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)))

        Return aVariationsSummarySelect3
    End Function


    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Try/Finally blocks still close the connection and dispose the store if
            ' closing the reader throws. The m_Disposed flag makes repeated calls do nothing.
            Try
                If Not aVariationsSummarySelect3 Is Nothing Then aVariationsSummarySelect3.Close()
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

    Public Enum Attribute
        VariationSummaryID
        ChargeTypeDescription
        ChargeTypeRate
        VariationSummaryCharge
        VariationSummaryQuantity
        VariationSummaryQuoted
        VariationSummaryVariance
        VariationSummaryTotal
        VariationSummaryVarianceTotal
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum value indexes the shared attributeNames array to get the SQL column
            ' expression used in ORDER BY.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get

        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Each item's own direction is kept when AscendingOrder is True and flipped when it is False.
    ''' For ChargeTypeDescription ascending and VariationSummaryTotal descending, True gives " ORDER
    ''' BY  T2.[ChargeTypeDescription],  TM1.[VariationSummaryTotal] DESC", and False swaps which
    ''' column carries DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                          ByVal AscendingOrder As Boolean) _
                                          As String
        Dim resultString As String = ""
        Dim sepStr As String = ""
        Dim oattr As OrderAttribute
        If ListOrder.Count > 0 Then
            sepStr = " ORDER BY "
        End If
        Dim enumerator As IEnumerator = ListOrder.GetEnumerator
        While enumerator.MoveNext
            ' Every item must be an OrderAttribute; any other object makes the cast throw.
            oattr = CType(enumerator.Current(), OrderAttribute)
            If oattr.OrderAttributeAscending = AscendingOrder Then
                resultString = resultString & sepStr & " " & oattr.OrderAttributeString
            Else
                resultString = resultString & sepStr & " " & oattr.OrderAttributeString & " DESC"
            End If
            sepStr = ", "
        End While
        Return resultString
    End Function

    Private Sub Init_order_Avariationssummary()
        Me.Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        sWhereString = ""


        ' A transaction set explicitly wins. Otherwise the one stored in the thread's named slot
        ' is used, read again on every Open.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Going through the Transaction setter clears m_TransactionFromSlot, so the flag has
            ' to be set again on the next line to mark the value as slot-supplied.
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
