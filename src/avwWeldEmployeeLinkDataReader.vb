' Opens a forward-only reader over the aWeldEmployeeLink rows of one WeldID, with the same Filter
' and Order handling as the adapter. Open resets state through init_reader, which releases any
' earlier open and creates a new DataStore. It then builds and runs the query and returns the live
' IDataReader. The reader, its connection and the store stay open until Close or Dispose, which
' release them in that order.
Option Explicit On 

Imports System.Data
Imports Deklarit.Data
Imports DeKlaritLibrary 




''' <summary>
''' Callers read from the IDataReader that Open returns, then call Close or Dispose here, which also
''' closes the connection and disposes the store.
''' </summary>
Public Class avwWeldEmployeeLinkDataReader
    Implements IDisposable

#Region " Variable Declaration "
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while the transaction came from the thread slot; assigning Transaction clears it, as in
    ''' the adapter.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As ArrayList

#End Region

#Region " Constructor "

    ''' <summary>
    ''' No store is created here; init_reader creates a new one on every Open.
    ''' </summary>
    Public Sub New()
        Init_order_Aweldemployeelink()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' A store from an earlier Open is released first, closing its reader and connection,
        ' unless Dispose already ran.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", _
                                 Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Set after Initialize so this open starts as not disposed.
        m_Disposed = False
        m_Closed = True

    End Sub


#End Region

#Region " Transaction "

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

#End Region

#Region " Fill "


    Public Function Open(ByVal lngWeldID As Long) As IDataReader

        init_reader()

        m_Closed = False

        ' The connection uses the transaction that Initialize has just chosen.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' With no Filter set, filterString is Nothing and adds nothing, leaving only the WeldID
        ' condition.
        m_WhereString = " WHERE " & filterString & "  TM1.[WeldID] = @lngWeldID"

        ' gets command text
        scmdbuf = "SELECT TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID]" & _
        " FROM [aWeldEmployeeLink] TM1" & m_WhereString & " " & orderString & "  "

        ' creates a command
        cmaWeldEmployeeLinkSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' adds the parameter
        If cmaWeldEmployeeLinkSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaWeldEmployeeLinkSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngWeldID", DbType.Int64))
        End If

        cmaWeldEmployeeLinkSelect3.SetParameter(0, lngWeldID)

        cmaWeldEmployeeLinkSelect3.ErrorMask = cmaWeldEmployeeLinkSelect3.ErrorMask Or ErrorMask.ErrorNoRecord

        ' execute command
        aWeldEmployeeLinkSelect3 = cmaWeldEmployeeLinkSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, _
                                    Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader is still open and depends on this object's connection and store until
        ' Dispose.
        Return aWeldEmployeeLinkSelect3
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose

        ' m_Disposed is set before anything is released, so a repeated call returns at once even
        ' if the first one threw.
        If m_Disposed Then Exit Sub

        m_Disposed = True

        ' The nested Finally blocks make the connection close and Cleanup run even when closing
        ' the reader throws.
        Try
            If Not aWeldEmployeeLinkSelect3 Is Nothing Then aWeldEmployeeLinkSelect3.Close()
        Finally
            Try
                If Not connDefault Is Nothing Then connDefault.Close()
            Finally
                Cleanup()
            End Try

        End Try

    End Sub

    Public Sub Close()
        Dispose()
    End Sub

#End Region

#Region " Order "

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as the adapter: the default order gives " ORDER BY  TM1.[WeldID],
    ''' TM1.[WeldEmployeeLinkID]", and False inverts each direction.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrderBy = ""
        Dim strOrderByPrefix = ""
        Dim attr As OrderAttribute

        If ListOrder.Count > 0 Then strOrderByPrefix = " ORDER BY "

        For Each attr In ListOrder
            If (attr.OrderAttributeAscending = AscendingOrder) Then
                strOrderBy = strOrderBy & strOrderByPrefix & " " & attr.OrderAttributeString
            Else
                strOrderBy = strOrderBy & strOrderByPrefix & " " & attr.OrderAttributeString & " DESC"
            End If
            strOrderByPrefix = ", "
        Next

        Return strOrderBy
    End Function

#End Region

#Region " Filter "

    ''' <summary>
    ''' Takes effect at the next Open, where filterString is placed directly before the WeldID
    ''' condition.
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

#End Region


#Region " Initialization "

    ''' <summary>
    ''' Default order: WeldID, then WeldEmployeeLinkID, both ascending.
    ''' </summary>
    Private Sub Init_order_Aweldemployeelink()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.WeldID, True))
        Order.Add(New OrderAttribute(Attribute.WeldEmployeeLinkID, True))
    End Sub

#Region " Attributes "

    ''' <summary>
    ''' The numeric values index attributeNames, so both lists must keep the same order.
    ''' </summary>
    Public Enum Attribute
        WeldEmployeeLinkID
        WeldEmployeeLinkEmployeeID
        WeldEmployeeLinkProcessID
        WeldEmployeeLinkPassID
        WeldID
    End Enum

    Private Shared attributeNames() As String = _
       New String() {"TM1.[WeldEmployeeLinkID]", _
       "TM1.[WeldEmployeeLinkEmployeeID]", _
       "TM1.[WeldEmployeeLinkProcessID]", _
       "TM1.[WeldEmployeeLinkPassID]", _
       "TM1.[WeldID]"}


#End Region

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

        Return attributeNames(CType(attribute, Integer))

    End Function


#End Region

#Region " Cleanup "

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

#End Region

#Region " Initialize data "

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""
        ' The slot is thread-local and read again on every Open. An explicitly assigned
        ' Transaction takes priority over it.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)) ' Rev 3.0.2
            ' Set after the assignment above, because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If
    End Sub

    Dim scmdbuf As String
    '#4661:STARTS
    Dim m_WhereString As String
    '#4661:ENDS

    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection

    Private cmaWeldEmployeeLinkSelect3 As ReadWriteCommand
    Private aWeldEmployeeLinkSelect3 As IDataReader


#End Region

#Region " OrderAttribute "

    ''' <summary>
    ''' OrderAttributeString is fixed from attributeNames when the object is constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String


        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

#End Region

End Class
