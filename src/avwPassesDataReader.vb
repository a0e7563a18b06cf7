Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports Microsoft.VisualBasic

Imports Deklarit.Data
Imports Deklarit.Utils

'<Summary>
' DataReader class for the avwPasses data set.
'</Summary>
Public Class avwPassesDataReader

    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction  ' Holds current transaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String               ' Holds filter condition
    Private filterString As String                  ' Holds filter condition
    Private filterStringCond As String              ' Holds filter condition
    Private orderString As String                   ' Holds order condition
    Private reverseOrderString As String            ' Holds reverse order condition
    Private orderArray As ArrayList                 ' Holds order attributes

    Private scmdbuf As String, m_WhereString As String
    Private m_Disposed As Boolean, m_Closed As Boolean
    Private lV8strDesc As String

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection
    Private cmaPassesSelect3 As ReadWriteCommand
    Private aPassesSelect3 As IDataReader

    ''' <summary>
    ''' Attribute enum values index this array, so its order must match the enum.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[PassID]", "TM1.[PassDescription]"}

    Public Sub New()

        ' Order starts empty, so both order strings are empty until init_reader rebuilds them.
        Me.Init_order_Apasses()
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)
    End Sub

    '<Summary>
    ' Initialize the DataStore
    '</Summary>
    Private Sub init_reader()

        ' A previous Open on this instance is released before the next one starts.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        ' Rebuilt on every Open, so Filter and Order values set after construction apply.
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)

        ' Each Open creates a new DataStore, and Dispose releases it through Cleanup.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub

    '<Summary>
    ' Set and get the current data provider transaction object
    '</Summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    '<Summary>
    ' Opens a data reader for the select used in this data Reader.
    ' Filter and Order must be specified before each call to Open.
    '</Summary>
    Public Function Open( _
                                ByVal strDescription As String) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The filter fragment goes between WHERE and the description test, so the two must
        ' combine into one condition. With no filter set it adds nothing.
        m_WhereString = " WHERE " & filterString & " " & " TM1.[PassDescription] like @strDescription + '%'"

        scmdbuf = "SELECT TM1.[PassID], TM1.[PassDescription] FROM [aPasses] TM1" & m_WhereString & " " & orderString & "  "
        cmaPassesSelect3 = connDefault.GetCommand(scmdbuf, False)

        If cmaPassesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaPassesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If

        ' The trimmed prefix is padded with '%' to 250 characters, and the SQL appends another
        ' '%', so this is a prefix match. Example: 'Rough' becomes 'Rough' followed by 245
        ' '%'.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaPassesSelect3.SetParameter(0, lV8strDesc)

        cmaPassesSelect3.ErrorMask = cmaPassesSelect3.ErrorMask Or ErrorMask.NoRows
        ' Configuration.ReaderCommandBehavior applies only when no transaction is set. Dispose
        ' this object, not just the returned reader, so the connection and data store are
        ' released.
        aPassesSelect3 = cmaPassesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aPassesSelect3

    End Function

    '<Summary>
    ' Closes the open select and releases the data store.
    '</Summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' m_Disposed turns repeated Dispose or Close calls into no-ops.
        If Not m_Disposed Then
            m_Disposed = True

            ' The nested Finally blocks still close the connection and release the data store
            ' if closing the reader throws.
            Try
                If aPassesSelect3 IsNot Nothing Then aPassesSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    ' Cleanup data store
                    Call Cleanup()
                End Try
            End Try
        End If
    End Sub

    '<Summary>
    ' To close the open select in the reader
    '</Summary>
    Public Sub Close()
        Dispose()
    End Sub

    '<Summary>
    ' Set and get the order attributes
    '</Summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    '<Summary>
    ' Returns an ORDER BY string that can be used in the Data Provider.
    '</Summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim Separator As String = ""
        If ListOrder.Count > 0 Then Separator = " ORDER BY "
        For Each theOrder As avwPassesDataReader.OrderAttribute In ListOrder
            If theOrder.OrderAttributeAscending = AscendingOrder Then
                strOrder += Separator & " " & theOrder.OrderAttributeString
            Else
                strOrder += Separator & " " & theOrder.OrderAttributeString & " DESC"
            End If
            Separator = ", "
        Next
        Return strOrder
    End Function

    '<Summary>
    ' Set the filter condition
    '</Summary>
    Public Property [Filter]() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    '<Summary>
    ' Initializes the list of order attributes
    '</Summary>
    Private Sub Init_order_Apasses()
        Order = New ArrayList()
    End Sub

    '<Summary>
    ' Helper for getting attribute names
    '</Summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    '<Summary>
    ' Resets the state before the reader is opened.
    '</Summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strDesc = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' When no transaction was set, this picks up one stored in the thread's named
            ' DeKlarit data slot.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub

    '<Summary>
    ' Contains info for 1 order attribute (properties)
    '</Summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            ' An Attribute outside 0 to 1 throws IndexOutOfRangeException here.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            MyBase.New()
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    '<Summary>
    ' Contains a list of attribute names
    '</Summary>
    Public Enum Attribute
        ''' <summary>
        ''' These values are indexes into attributeNames and must stay 0-based and contiguous.
        ''' </summary>
        PassID = 0
        PassDescription = 1
    End Enum

End Class
