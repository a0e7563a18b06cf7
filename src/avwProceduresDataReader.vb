' Opens a forward-only data reader over aProcedures rows whose ProcedureDescription contains a
' given text, applying Filter and Order, and hands that reader to the caller. Open first disposes
' anything left from a previous call. init_reader then resets state, picks the transaction and
' creates a fresh DataStore, and the command built from these fields is executed. The reader, its
' connection and the DataStore stay open until Close or Dispose releases them in that order.
Option Strict Off
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwProceduresDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot; an explicit Transaction assignment
    ''' clears it so Initialize keeps the caller's transaction.
    ''' </summary>
    Private daTransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    'begin Order
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Public Enum Attribute
        ProcedureID = 0
        ProcedureDescription = 1
    End Enum
    ''' <summary>
    ''' Indexed by Attribute values, so both must stay in the same order.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[ProcedureID]", "TM1.[ProcedureDescription]"}
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Public Sub New()
        MyBase.New()
        Init_order_Aprocedures()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Runs at the start of every Open and creates a new DataStore each time, because Dispose
    ''' released the previous one.
    ''' </summary>
    Private Sub init_reader()
        Call Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, _
                        "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaProceduresSelect3 As ReadWriteCommand
    Private aProceduresSelect3 As IDataReader
    Private lV8strDesc As String

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            daTransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' The returned reader reads through this object's connection, so the caller must finish with
    ''' it before calling Close or Dispose here; a new Open also ends any earlier reader.
    ''' </summary>
    Public Function Open(ByVal strDescription As String) As IDataReader
        ' Releases any reader, connection and DataStore left from the previous Open; on first use
        ' nothing is open.
        Call Dispose()
        Call init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' dispatch the data load through the default connection instance.
        m_WhereString = " WHERE " & filterString & "  TM1.[ProcedureDescription] like '%' + @strDescription + '%'"
        scmdbuf = "SELECT TM1.[ProcedureID], TM1.[ProcedureDescription]" & _
                    " FROM [aProcedures] TM1" & m_WhereString & " " & _
                    "" & orderString & "  "
        cmaProceduresSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Tell the default data store to convert the parameter values into a
        ' format suitable for sending to the database.

        If (cmaProceduresSelect3.IDbCommand.Parameters.Count = 0) Then
            cmaProceduresSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' Right-trimmed and padded with '%' to the 250-character parameter size, which the
        ' surrounding LIKE wildcards treat as matching any text.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaProceduresSelect3.SetParameter(0, lV8strDesc)
        cmaProceduresSelect3.ErrorMask = cmaProceduresSelect3.ErrorMask Or ErrorMask.SingleRowNotFound

        ' Without a transaction the configured reader behaviour is used; inside a transaction the
        ' default behaviour is requested.
        aProceduresSelect3 = cmaProceduresSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aProceduresSelect3
    End Function

    ''' <summary>
    ''' m_Disposed makes this run once per Open. The nested Finally blocks still close the
    ''' connection and clean up the DataStore if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                If (aProceduresSelect3 IsNot Nothing) Then aProceduresSelect3.Close()
            Finally
                Try
                    If (connDefault IsNot Nothing) Then connDefault.Close()
                Finally
                    Call Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Call Dispose()
    End Sub

    Public Property [Order]() As ArrayList
        Get
            [Order] = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
 
    ''' <summary>
    ''' Same rule as in the data adapter: keys matching AscendingOrder are plain, the rest get DESC,
    ''' and an empty list yields no ORDER BY.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sResultOrderString As String = ""
        Dim sSep As String = ""
        Dim oneOrder As OrderAttribute

        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If

        For Each oneOrder In ListOrder
            If oneOrder.OrderAttributeAscending = AscendingOrder Then
                sResultOrderString = sResultOrderString & sSep & " " & oneOrder.OrderAttributeString
            Else
                sResultOrderString = sResultOrderString & sSep & " " & oneOrder.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next

        Return sResultOrderString

    End Function

    ''' <summary>
    ''' The converted condition is placed after WHERE by the next Open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Aprocedures()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' dsDefault is Nothing until the first Open, hence the check.
    ''' </summary>
    Protected Sub Cleanup()
        ' Dispose the data store.
        If (dsDefault IsNot Nothing) Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Clears per-open state and, unless a caller set a transaction explicitly, takes it from the
    ''' thread's named slot.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strDesc = ""
        If (Transaction Is Nothing OrElse daTransactionFromSlot) Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment, since the Transaction setter resets it.
            daTransactionFromSlot = True
        End If
    End Sub

End Class ' avwProceduresDataReader
