' Opens a forward-only IDataReader over aTests joined with aTestTypes, keeping rows whose
' description and type description contain the given text, narrowed by Filter and sorted by Order.
' Open first calls init_reader, which disposes any previous reader, connection and data store.
' init_reader then resets the fields, rebuilds the order strings and creates a fresh DataStore,
' after which Open builds the SELECT, binds both parameters and executes it. The caller reads from
' the returned reader and finishes with Close or Dispose, which release the reader, connection and
' data store once.
Imports Deklarit.Data
Imports System.Data.Common
Imports Deklarit.Utils

''' <summary>
''' Hands the open reader to the caller instead of copying rows into a DataSet.
''' </summary>
Public Class avwTestsDataReader
    Implements System.IDisposable

#Region "Fields"
    Dim daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String

    Dim orderString As String
    Dim reverseOrderString As String

    Private orderArray As ArrayList

    Dim scmdbuf As String
    Dim m_WhereString As String

    ''' <summary>
    ''' m_Disposed makes a second Dispose do nothing; init_reader clears it again for the next Open.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

#End Region

    Public Sub New()
        ' No DataStore is created here; init_reader creates one for each Open.
        Call Me.Init_order_Atests()
        'Process the Order attrbute info, and modify the SortString accordingly
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' A fresh instance has m_Disposed False, so the first Open also calls Dispose, which
        ' releases nothing because every resource is still Nothing.
        If Not m_Disposed Then Dispose()
        Initialize()
        'Process the Order attrbute info, and modify the SortString accordingly
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)
        ' A new DataStore for each Open, replacing the one the previous Dispose released.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#Region "about the Where clause"
    Dim lV8strDesc As String
    Dim lV9strType As String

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
                        ByVal strDescription As System.String, _
                        ByVal strType As System.String) As System.Data.IDataReader

        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Filter and Order must be set before Open. filterString goes right after WHERE and is
        ' empty text when Filter was never set.
        m_WhereString = " WHERE " & filterString & "  (TM1.[TestDescription] like '%' + @strDescription + '%') AND (T2.[TestTypeDescription] like '%' + @strType + '%')"

        Me.scmdbuf = "SELECT TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], T2.[TestTypeDescription], TM1.[TestTypeID] FROM ([aTests] TM1 INNER JOIN [aTestTypes] T2 ON T2.[TestTypeID] = TM1.[TestTypeID])" & m_WhereString & " " & Me.orderString & "  "

        cmaTestsSelect3 = connDefault.GetCommand(scmdbuf, False)

        If cmaTestsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaTestsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 50))
            cmaTestsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.AnsiString, 50))
        End If

        ' Trailing spaces are trimmed and the text is padded with '%' to the 50-character
        ' parameter size; the '%' characters act as wildcards in the LIKE pattern.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 50, "%")
        lV9strType = StringUtil.PadRight(StringUtil.RTrim(strType), 50, "%")
        cmaTestsSelect3.SetParameter(0, lV8strDesc)
        cmaTestsSelect3.SetParameter(1, lV9strType)
        cmaTestsSelect3.ErrorMask = cmaTestsSelect3.ErrorMask Or ErrorMask.IgnoreRowAlreadyExists

        ' Inside a transaction CommandBehavior.Default is used; otherwise
        ' Configuration.ReaderCommandBehavior applies.
        aTestsSelect3 = cmaTestsSelect3.ExecuteReader(IIf(Me.Transaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' This object keeps ownership of the reader, so calling Open again disposes it before the
        ' new query runs.
        Return aTestsSelect3
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            ' Nested Finally blocks make each release run even if the one before throws, in order:
            ' reader, then connection, then data store.
            Try
                If aTestsSelect3 IsNot Nothing Then aTestsSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    If dsDefault IsNot Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        ' Close and Dispose do the same thing, and either may be called more than once.
        Dispose()
    End Sub

#End Region

#Region "IavwTestsAdapter methods"

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal orderList As ArrayList)
            orderArray = orderList
        End Set
    End Property

    'Orders considering implicit order only
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                                    ByVal AscendingOrder As Boolean) As String
        Dim sCurrentOrderString As String = ""
        Dim sPrefix As String = ""
        Dim attrOrder As OrderAttribute
        ' Same ORDER BY builder as in the adapter: matching flags ascend, the others get DESC, and
        ' an empty list gives empty text.
        If ListOrder.Count > 0 Then
            sPrefix = " ORDER BY "
        End If
        For Each attrOrder In ListOrder
            If (attrOrder.OrderAttributeAscending = AscendingOrder) Then
                sCurrentOrderString = sCurrentOrderString & sPrefix & " " & attrOrder.OrderAttributeString
            Else
                sCurrentOrderString = sCurrentOrderString & sPrefix & " " & attrOrder.OrderAttributeString & " DESC"
            End If
            sPrefix = ", "
        Next
        Return sCurrentOrderString
    End Function

#End Region

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            'The views do not accept filter conditions, just filters.
            filterCondition = Value
            ' Converted once here and reused by every later Open.
            filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Atests()
        Me.Order = New ArrayList
    End Sub

#Region "Declarations"

    'attribute ITable names
    Private Shared attributeNames As String() = {"TM1.[TestID]", "TM1.[TestDescription]", "TM1.[TestWeldType]", "T2.[TestTypeDescription]"}

    'Attribute ID
    Public Enum Attribute
        TestID
        TestDescription
        TestWeldType
        TestTypeDescription
    End Enum

    ''' <summary>
    ''' The enum order must match attributeNames, which this lookup indexes by value.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

#End Region

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

#Region "InnerClass OrderAttribute"
    ' Class OrderAttribute
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, _
                       ByVal orderAttributeAscending As Boolean)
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

#Region "Private Initialize method"

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""
        lV8strDesc = ""
        lV9strType = ""

        ' A caller-assigned transaction is kept; otherwise the thread-slot transaction, possibly
        ' Nothing, is read again on each Open.
        If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

#End Region


#Region "DataStore, Connection and Commands Declarations"

    Dim dsDefault As DataStore

    Dim connDefault As ReadWriteConnection
    Dim cmaTestsSelect3 As ReadWriteCommand
    Dim aTestsSelect3 As IDataReader

#End Region

End Class
