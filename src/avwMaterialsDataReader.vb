' Opens a forward-only data reader over the aMaterials rows whose MaterialDescription contains a
' search text, using the same condition, ordering and padding rules as the materials adapter. Each
' Open first disposes whatever the previous Open left, then creates a fresh DataStore, picks the
' transaction, builds the SELECT and returns the live reader. The caller reads from that reader
' and then calls Close or Dispose on this object, which closes the reader and the connection and
' disposes the store. Filter, Order and Transaction persist between Opens.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Resources
Imports System.Threading


Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwMaterialsDataReader
    Implements IDisposable

#Region "Class Member Declarations"
    ''' <summary>
    ''' Transaction used for the connection; when it is set, ExecuteReader uses default command
    ''' behavior.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize may read the slot
    ''' again at the next Open.
    ''' </summary>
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
    ''' Guards Dispose so the reader, connection and store are released once per Open; init_reader
    ''' clears it again.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean


    Private lV8strMate As String

    
    ''' <summary>
    ''' Created anew by every Open and disposed by Cleanup, so each Open has its own store.
    ''' </summary>
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    'Select Command Declarations
    Private cmaMaterialsSelect3 As ReadWriteCommand
    ''' <summary>
    ''' Reader handed to the caller; Dispose closes it.
    ''' </summary>
    Private aMaterialsSelect3 As IDataReader
#End Region

    '-------------------------------------------------------------------------------------'
    ' Constructor for avwMaterialsDataReader														  '
    '-------------------------------------------------------------------------------------'
    Public Sub New()
        ' Order starts empty, so the query has no ORDER BY until entries are added.
        Init_order_Amaterials()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    '-------------------------------------------------------------------------------------'
    ' Initializes the reader for avwMaterialsDataReader						   '
    '-------------------------------------------------------------------------------------'
    Private Sub init_reader()

        ' Initialize picks the transaction before the data store and connection are created.
        Initialize()
        ' Rebuilt here so Order changes made before Open apply.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), _
                                  "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub

    '-------------------------------------------------------------------------------------'
    ' Opens the reader	avwMaterialsDataReader                                  '
    '-------------------------------------------------------------------------------------'
    Public Function Open(ByVal strMaterial As String) As IDataReader

        ' Releases the reader, connection and store of a previous Open. On the first Open
        ' m_Disposed is still False and all three are Nothing, so only the flag changes, and
        ' init_reader then clears it for the new reader.
        Me.Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(Transaction)
        ' The QueryHelper text from Filter goes directly before the description test, as in the
        ' adapter; with no Filter set it adds nothing.
        m_WhereString = " WHERE " & filterString & "  TM1.[MaterialDescription] like '%' + @strMaterial + '%'"

        ' build statement for aMaterialsSelect3
        scmdbuf = "SELECT " & _
                    "TM1.[MaterialID], " & _
                    "TM1.[MaterialDescription] " & _
                  "FROM [aMaterials] TM1" & _
                   m_WhereString & _
                   " " & orderString & _
                    "  "
        ' build command object for aMaterialsSelect3
        cmaMaterialsSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' A command that already carries parameters keeps its existing one and only receives the
        ' new value.
        If cmaMaterialsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaMaterialsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strMaterial", DbType.AnsiString, 50))
        End If

        ' Right-trimmed and padded with % to 50 characters, so 'steel' becomes 'steel' plus 45 %
        ' signs and the LIKE is a contains match; an empty text matches every non-null
        ' description.
        lV8strMate = StringUtil.PadRight(StringUtil.RTrim(strMaterial), 50, "%")
        cmaMaterialsSelect3.SetParameter(0, lV8strMate)
        cmaMaterialsSelect3.ErrorMask = cmaMaterialsSelect3.ErrorMask Or ErrorMask.NoDataFound

        ' execute reader aMaterialsSelect3
        aMaterialsSelect3 = cmaMaterialsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The reader is returned live, and the connection stays open until Close or Dispose is
        ' called on this object.
        Open = aMaterialsSelect3


    End Function

    '-------------------------------------------------------------------------------------'
    ' Disposes the reader for avwMaterialsDataReader							 '
    '-------------------------------------------------------------------------------------'
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the first call after an Open does anything; repeated Close or Dispose calls are
        ' ignored.
        If Not m_Disposed Then
            m_Disposed = True
            ' Each release runs in the Finally of the one before, so a failure closing the reader
            ' still closes the connection and disposes the store.
            Try
                If Me.aMaterialsSelect3 IsNot Nothing Then Me.aMaterialsSelect3.Close()
            Finally
                Try
                    If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    '-------------------------------------------------------------------------------------'
    ' Closes the reader for avwMaterialsDataReader							  '
    '-------------------------------------------------------------------------------------'
    Public Sub Close()
        ' Same as Dispose; reading again needs a new Open.
        Me.Dispose()
    End Sub

    '-------------------------------------------------------------------------------------'
    ' Order Property for avwMaterialsDataReader									'
    '-------------------------------------------------------------------------------------'
    Public Property Order() As ArrayList
        Get
            Order = orderArray

        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value

        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    ' Returns a string representing the order-by-clause '
    '-------------------------------------------------------------------------------------'
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Same rules as the adapter's GetOrderString: entries follow ' ORDER BY ' joined by
        ' commas, DESC is added when an entry's flag differs from AscendingOrder, and an empty
        ' list gives an empty string.
        Dim OrderAttribute As OrderAttribute
        Dim strOrderString As String
        Dim strCurrentSeparator As String

        GetOrderString = ""
        strOrderString = ""
        strCurrentSeparator = ""

        If ListOrder.Count > 0 Then
            strCurrentSeparator = " ORDER BY "
        End If

        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrderString = strOrderString & strCurrentSeparator & " " & OrderAttribute.OrderAttributeString
            Else
                strOrderString = strOrderString & strCurrentSeparator & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            strCurrentSeparator = ", "
        Next

        GetOrderString = strOrderString

    End Function

    '-------------------------------------------------------------------------------------'
    ' Filter Property for avwMaterialsDataReader										 '
    '-------------------------------------------------------------------------------------'
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Takes effect at the next Open; a reader already open keeps the query it was built
            ' with.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    ' Initializes the Order array for avwMaterialsDataReader							 '
    '-------------------------------------------------------------------------------------'
    Private Sub Init_order_Amaterials()
        
        Me.Order = New System.Collections.ArrayList
        
    End Sub
    '-------------------------------------------------------------------------------------'
    'Used for indexing Attr array										 '
    '-------------------------------------------------------------------------------------'

    Public Enum Attribute
    
        ''' <summary>
        ''' Values index attributeNames, so the two must keep the same order.
        ''' </summary>
        MaterialID = 0
        MaterialDescription = 1

    End Enum

    ''' <summary>
    ''' Column expressions with the TM1 alias used by the query in Open.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[MaterialID]", "TM1.[MaterialDescription]"}

    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' Column text is fixed at construction and is what GetOrderString emits.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


    End Class

    '-------------------------------------------------------------------------------------'
    'method GetAttributeName													  					 '
    '-------------------------------------------------------------------------------------'

    ' Returns the name of the attribute, according to the Attribute Enum

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

        GetAttributeName = attributeNames(attribute)

    End Function

    '-------------------------------------------------------------------------------------'
    ' Initialize function for avwMaterialsDataReader							'
    '-------------------------------------------------------------------------------------'
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        ' Clears the query text of the previous Open.
        scmdbuf = ""
        m_WhereString = ""

        lV8strMate = ""


        ' An explicitly set Transaction wins. The thread slot is read while Transaction is
        ' Nothing, and read again on later Opens while the transaction came from it.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Set after the property setter, which clears the flag, so a transaction from the slot
            ' is read again at the next Open.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub
    '-------------------------------------------------------------------------------------'
    ' Transaction Attribute for avwMaterialsDataReader										 '
    '-------------------------------------------------------------------------------------'
    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Any explicit assignment, even Nothing, marks the transaction as not coming from the
            ' thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    ' Cleanup function for avwMaterialsDataReader				   							 '
    '-------------------------------------------------------------------------------------'
    Protected Sub Cleanup()
        ' Checked because Dispose can run before any Open has created a store.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

End Class
