' Opens a forward-only IDataReader over aPartCategories rows whose description matches a LIKE
' pattern, filtered by Filter and sorted by Order, for callers that stream rows instead of filling
' a dataset. Open first disposes any earlier reader, and init_reader then makes a new DataStore
' while Initialize picks the transaction. After that the query is built and executed, and the open
' reader is returned. The caller must call Close or Dispose, which release the reader, the
' connection and the DataStore in that order. Transaction, Filter and Order must be set before
' Open to take effect.
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Resources
Imports Deklarit.Utils
Imports Deklarit.Data.Acl


Public Class avwPartCategoryCheckDataReader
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
  ''' Makes repeated Dispose calls do nothing; init_reader clears it so the next Dispose releases
  ''' the new reader.
  ''' </summary>
  Private m_Disposed As Boolean
  Private m_Closed As Boolean
  Private lV8strDesc As String

  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  Private cmaPartCategoriesSelect3 As ReadWriteCommand
  Private aPartCategoriesSelect3 As IDataReader

  Private Shared attributeNames() As String = {"TM1.[PartCategoryID]"}

  Public Enum Attribute
    PartCategoryID = 0
  End Enum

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
  ''' No DataStore is made here; each Open makes its own, so a reader that was never opened holds no
  ''' connection.
  ''' </summary>
  Public Sub New()
    Init_order_Apartcategories()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub

  ''' <summary>
  ''' Must run after Dispose in Open, because it replaces the DataStore that Dispose released and
  ''' clears m_Disposed so the next Dispose does its work.
  ''' </summary>
  Private Sub init_reader()
    Initialize()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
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

  ''' <summary>
  ''' Each call ends the previous reader first, so one instance holds at most one open reader.
  ''' </summary>
  Public Function Open(ByVal strDescription As String) As IDataReader
    Dispose()
    init_reader()
    m_Closed = False
    connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

    m_WhereString = " WHERE " & filterString & "  TM1.[PartCategoryDescription] like @strDescription"
    scmdbuf = "SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1" & m_WhereString & " " & orderString & "  "
    cmaPartCategoriesSelect3 = connDefault.GetCommand(scmdbuf, False)

    If (cmaPartCategoriesSelect3.IDbCommand.Parameters.Count = 0) Then
      cmaPartCategoriesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
    End If
    lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
    cmaPartCategoriesSelect3.SetParameter(0, lV8strDesc)


    cmaPartCategoriesSelect3.ErrorMask = cmaPartCategoriesSelect3.ErrorMask Or CType(1, ErrorMask)
    ' Without a transaction the reader uses Configuration.ReaderCommandBehavior; inside a
    ' transaction it uses CommandBehavior.Default.
    aPartCategoriesSelect3 = cmaPartCategoriesSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

    Return aPartCategoriesSelect3
  End Function

  ''' <summary>
  ''' Each release step runs in a Finally of the one before it, so the connection and DataStore are
  ''' released even if closing the reader throws. The null checks let it run before the first Open,
  ''' as Open itself does.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      Try
        If aPartCategoriesSelect3 IsNot Nothing Then aPartCategoriesSelect3.Close()
      Finally
        Try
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

  Public Property Order() As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property

  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                        ByVal AscendingOrder As Boolean) As String
    Dim Retstr As String
    Dim separator As String
    Dim parts(4) As String
    Dim o As OrderAttribute

    Retstr = ""
    separator = ""
    If ListOrder.Count > 0 Then
      separator = " ORDER BY "
    End If

    For Each o In ListOrder
      If o.OrderAttributeAscending = AscendingOrder Then
        Retstr = Retstr & separator & " " & o.OrderAttributeString
      Else
        parts(0) = Retstr
        parts(1) = separator
        parts(2) = " "
        parts(3) = o.OrderAttributeString
        parts(4) = " DESC"
        Retstr = String.Concat(parts)
      End If
      separator = ", "
    Next

    Return Retstr
  End Function

  Public Property Filter() As String
    Get
      Return filterCondition
    End Get
    Set(ByVal Value As String)
      filterCondition = Value
      filterString = QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property

  Private Sub Init_order_Apartcategories()
    Order = New ArrayList
  End Sub

  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
  End Function


  ''' <summary>
  ''' The null check is needed because Dispose can run before any Open has made a DataStore.
  ''' </summary>
  Protected Sub Cleanup()

    If dsDefault IsNot Nothing Then dsDefault.Dispose()
  End Sub

  ''' <summary>
  ''' A transaction from the thread slot is taken only when none is set explicitly, and the slot is
  ''' read again on every Open.
  ''' </summary>
  Private Sub Initialize()

    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    m_WhereString = ""
    lV8strDesc = ""
    If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
      Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
      m_TransactionFromSlot = True
    End If
  End Sub
End Class
