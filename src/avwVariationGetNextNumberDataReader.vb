' Opens a forward-only reader over the aVariations rows (VariationID, VariationNumber, JobID),
' optionally narrowed to one job and sorted by the Order list, which defaults to VariationNumber
' descending. Each Open runs init_reader, which releases any earlier reader, connection and
' DataStore, resets query state, resolves the transaction and creates a fresh DataStore before the
' SQL is built and executed. The caller owns the returned reader and must call Close or Dispose
' afterwards. Dispose releases the reader, then the connection, then the DataStore. Open may be
' called again on the same instance.
Option Explicit On
Option Strict Off

Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Imports ValtatiaSteel

''' <summary>
''' Data Reader class which stores the SQL select, insert... operations to be performed
''' when using the avwVariationGetNextNumber business component.
'''</summary>
Public Class avwVariationGetNextNumberDataReader 
	Implements IDisposable

#Region "Ctor & Member Variables & Methods for Query Components"

Private daCurrentTransaction As IDbTransaction
Private m_TransactionFromSlot As Boolean
Private filterCondition, filterString, filterStringCond, orderString, reverseOrderString As String

   Public Sub New()
	
       Init_order_Avariations()
	
       ' With the default Order, the ascending pass sees OrderAttributeAscending False against
       ' True and appends DESC, giving " ORDER BY  TM1.[VariationNumber] DESC". The reverse pass
       ' omits DESC.
       Me.orderString = GetOrderString(Me.Order, True)
       Me.reverseOrderString = GetOrderString(Me.Order, False)
   End Sub

   Public Property Transaction() As IDbTransaction
       Get
           Return daCurrentTransaction
       End Get
       Set(ByVal Value As IDbTransaction)
           daCurrentTransaction = Value
           ' Clearing the flag keeps a caller-set transaction, so Initialize will not replace it
           ' with the thread slot's value.
           m_TransactionFromSlot = False
       End Set
   End Property
#End Region

       Private Sub init_reader()
           ' Only a previous Open has created dsDefault, so a second Open first closes the earlier
           ' reader and connection. On a first Open nothing is disposed.
           If Not dsDefault Is Nothing Then Dispose()
           Initialize()
           ' The order strings are rebuilt here, so changes made to Order after construction take
           ' effect on the next Open.
           orderString = GetOrderString(Me.Order, True)
           reverseOrderString = GetOrderString(Me.Order, False)
           ' A new DataStore is needed because Cleanup disposed the previous one.
           dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
           m_Disposed = False
           m_Closed = True
       End Sub


       Public Function Open(ByVal lngJobID As Long) As IDataReader

           init_reader()

           m_Closed = False
           ' The connection joins the current transaction when there is one, whether the caller
           ' set it or it came from the thread slot.
           Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
           Me.scmdbuf = "SELECT TM1.[VariationID], TM1.[VariationNumber], TM1.[JobID] FROM [aVariations] TM1"
           Me.sWhereString = ""
           ' loop on all parameters
	
           ' start of code gen WHERE Clause for lngJobID in avwVariationGetNextNumber.xml
		
           If Not lngJobID = 0 Then
               ' A JobID of 0 adds no filter, so every row is read. For any other id, sWhereString
               ' is still empty, so this takes the second branch and yields " (TM1.[JobID] = …)".
               ' The id is written into the SQL text through StringUtil.Str, not passed as a
               ' parameter.
               If (Not ((""). _
                   TrimEnd(CType(" ", Char())) = (sWhereString).TrimEnd(CType(" ", Char())))) Then
                   sWhereString = (sWhereString + (" and (" + "TM1.[JobID] = " + (StringUtil.Str(lngJobID, 12, 0) + ")")))
               Else
                   sWhereString = (sWhereString + (" (" + "TM1.[JobID] = " + (StringUtil.Str(lngJobID, 12, 0) + ")")))
               End If
           End If
		
           ' end of code gen WHERE Clause for lngJobID in avwVariationGetNextNumber.xml

           If (Not (("").TrimEnd(CType(" ", Char())) = sWhereString.TrimEnd(CType(" ", Char())))) Then
               Me.scmdbuf = Me.scmdbuf + (" WHERE " + Me.sWhereString)
           End If


           ' An empty Order list gives an empty orderString, and the rows then come back with no
           ' ORDER BY.
           If (Not (orderString.TrimEnd(CType(" ", Char())) = (("").TrimEnd(CType(" ", Char()))))) Then

               scmdbuf += orderString

           End If

           Me.cmaVariationsSelect3 = connDefault.GetCommand(Me.scmdbuf, False)
           Me.cmaVariationsSelect3.ErrorMask = Me.cmaVariationsSelect3.ErrorMask Or ErrorMask.ValueNull
           ' The configured ReaderCommandBehavior applies only outside a transaction. Inside one,
           ' CommandBehavior.Default is used.
           Me.aVariationsSelect3 = Me.cmaVariationsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

           Return aVariationsSelect3
       End Function

       Public Sub Dispose() Implements IDisposable.Dispose
           ' The flag makes repeated Dispose or Close calls do nothing until init_reader clears it
           ' for the next Open.
           If (Not (m_Disposed)) Then
               m_Disposed = True
               ' The nested Finally blocks still close the connection and dispose the DataStore if
               ' closing the reader throws.
               Try
                   If Not aVariationsSelect3 Is Nothing Then aVariationsSelect3.Close()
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

#Region "Order By Management Methods and Variables"

       Private orderArray As ArrayList

       ''' <summary>
       ''' Gets or sets the list of Order By attributes
       ''' </summary>
       Public Property Order() As ArrayList
           Get
               Return Me.orderArray
           End Get
           Set(ByVal Value As ArrayList)
               Me.orderArray = Value
           End Set
       End Property
       ''' <summary>
       ''' Creates the Order By string for the desired attribute fetched using
       ''' an ASC clause or a DESC clause depending on the "ascendingOrder" parameter
       ''' </summary>
       Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
           Dim result As String = ""
           Dim concatString As String = ""
           Dim oa As avwVariationGetNextNumberDataReader.OrderAttribute

           If (ListOrder.Count > 0) Then
               concatString = " ORDER BY "
           End If

           For Each oa In ListOrder
               If oa.OrderAttributeAscending = AscendingOrder Then
                   result = result + concatString + " " + oa.OrderAttributeString
               Else
                   result = result + concatString + " " + oa.OrderAttributeString + " DESC"
               End If
               concatString = ", "
           Next

           Return result
       End Function

#End Region

       Private Sub Init_order_Avariations()
           Me.Order = New ArrayList
           Me.Order.Add(New OrderAttribute(Attribute.VariationNumber, False))
       End Sub

       Private scmdbuf As String
       Private sWhereString As String


       Private m_Disposed As Boolean
       Private m_Closed As Boolean
       Private dsDefault As DataStore

       ''' <summary>
       ''' This array is indexed by the Attribute enum value, so VariationNumber (0) maps to element
       ''' 0. Each enum member needs an entry at its index.
       ''' </summary>
       Private Shared attributeNames() As String = New String(0) {"TM1.[VariationNumber]"}

       Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
           Return attributeNames(attributeValue)
       End Function

       Private connDefault As ReadWriteConnection
       Private cmaVariationsSelect3 As ReadWriteCommand
       Private aVariationsSelect3 As IDataReader

       Protected Sub Cleanup()
           ' The guard covers a Dispose or Close called before any Open, when no DataStore exists
           ' yet.
           If Not dsDefault Is Nothing Then dsDefault.Dispose()
       End Sub
#Region " Initialize Method "
       ''' <summary>
       ''' When no transaction has been set, it uses the one in the thread's named data slot, read
       ''' again on every Open.
       ''' </summary>
       Private Sub Initialize()
           m_Disposed = False
           ' init_reader sets m_Closed to True right after this, and Open then sets it to False.
           m_Closed = False
           scmdbuf = ""
           sWhereString = ""
       
           If Transaction Is Nothing OrElse m_TransactionFromSlot Then
               ' The thread's named slot is read again on every Open, so a slot transaction that
               ' changes between calls is picked up.
               Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
               m_TransactionFromSlot = True
           End If
       End Sub
#End Region

       Public Enum Attribute
           VariationNumber = 0
       End Enum
       Public Class OrderAttribute

           Public OrderAttributeName As Attribute
           Public OrderAttributeAscending As Boolean
           Public OrderAttributeString As String

           Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
               Me.OrderAttributeName = attributeName
               Me.OrderAttributeAscending = ascending
               ' The SQL column text is looked up from the shared attributeNames table at
               ' construction, so each OrderAttribute carries the exact fragment that
               ' GetOrderString emits.
               Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
           End Sub

           Public Sub New(ByVal attributeName As Attribute)
               Me.OrderAttributeName = attributeName
               Me.OrderAttributeAscending = True
               Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
           End Sub

       End Class

   End Class 'avwVariationGetNextNumberDataReader	
