' Runs a parameterized SELECT over the aSpools table and returns an open IDataReader. The rows are
' limited to one JobID and to partial matches on spool number and drawing. The constructor sets a
' default sort of JobID then SpoolID. Each Open calls init_reader, which releases any earlier
' store, reader and connection, picks up a transaction from the thread's named data slot unless
' one was assigned explicitly, and creates a new DataStore. Dispose, and Close which calls it,
' release the reader, then the connection, then the store, with each later step in a Finally
' block.
Imports System.Data
Imports System.Data.SqlTypes
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Configuration


Public Class avwSpoolsDataReader : Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while the transaction came from the thread slot. The Transaction setter clears it, so
    ''' an explicitly assigned transaction is not replaced by Initialize.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    'Declaration of Filter variables
    Private filterCondition As String
    ''' <summary>
    ''' Set only through the Filter property. Open places it right after " WHERE " and before the
    ''' JobID condition, joined by a single space. If Filter was never set it is Nothing, and VB
    ''' concatenation adds nothing.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String


    'Declaration of Order Variables
    Private orderString As String
    ''' <summary>
    ''' Built with AscendingOrder False, so every attribute's direction is flipped. Open uses only
    ''' orderString.
    ''' </summary>
    Private reverseOrderString As String
    Private orderArray As ArrayList

    'Declaration of Private variables
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean


    'Declaration of variables to be used into parameters
    Private lV9strNumb As String
    Private lV10strDra As String

    'Declaration of Store
    Private dsDefault As DataStore

    'Declaration of Connections
    Private connDefault As ReadWriteConnection

    'Declaration of Commands
    Private cmaSpoolsSelect3 As ReadWriteCommand

    'Declaration of Result Set IDataReader
    Private aSpoolsSelect3 As IDataReader 'aSpoolsSelect3

    Public enum Attribute
        JobID = 0
        SpoolID
        SpoolDrawing
        SpoolNumber
        SpoolDate
        SpoolRevision
        SpoolStatusID
    End enum

    ''' <summary>
    ''' Indexed by Attribute values, so this array's order must match the enum, from JobID = 0 to
    ''' SpoolStatusID = 6.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
                                                            "TM1.[JobID]", _
                                                            "TM1.[SpoolID]", _
                                                            "TM1.[SpoolDrawing]", _
                                                            "TM1.[SpoolNumber]", _
                                                            "TM1.[SpoolDate]", _
                                                            "TM1.[SpoolRevision]", _
                                                            "TM1.[SpoolStatusID]"}

    Public Sub New()

        Init_order_Aspools()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Private Sub init_reader()
        ' A second Open on the same instance first releases the previous reader, connection and
        ' store. Initialize then clears the m_Disposed flag that Dispose set.
        If dsDefault IsNot Nothing Then Dispose()
        aSpoolsSelect3 = Nothing
        connDefault = Nothing
        Initialize()
        ' Rebuilt on every Open, so changes made to Order after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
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

    Public Function Open(ByVal lngJobID As Int64, ByVal strNumber As String, ByVal strDrawing As String) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        m_WhereString = " WHERE " & filterString _
      & " " & _
      " (TM1.[JobID] = @lngJobID)" & _
      " AND (TM1.[SpoolNumber] like '%' + @strNumber + '%')" & _
      " AND (TM1.[SpoolDrawing] like '%' + @strDrawing + '%')"
        scmdbuf = "SELECT TM1.[SpoolID], TM1.[SpoolDrawing], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[SpoolRevision], TM1.[SpoolStatusID], TM1.[JobID] FROM [aSpools] TM1" & m_WhereString & " " & orderString & "  "
        cmaSpoolsSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Prevents the three parameters from being added again when GetCommand returns a command
        ' that already holds them.
        If cmaSpoolsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
            cmaSpoolsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            cmaSpoolsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDrawing", DbType.AnsiString, 250))
        End If
        ' Example: "AB12  " is right-trimmed to "AB12" and padded with '%' to 250 characters.
        ' Inside '%' + @strNumber + '%', the trailing '%' signs act as wildcards, so any
        ' SpoolNumber containing "AB12" matches.
        lV9strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")
        lV10strDra = StringUtil.PadRight(StringUtil.RTrim(strDrawing), 250, "%")
        cmaSpoolsSelect3.SetParameter(0, lngJobID)
        cmaSpoolsSelect3.SetParameter(1, lV9strNumb)
        cmaSpoolsSelect3.SetParameter(2, lV10strDra)
        ' ORs the flag into ErrorMask, which keeps the bits already set.
        cmaSpoolsSelect3.ErrorMask = cmaSpoolsSelect3.ErrorMask Or ErrorMask.IgnoreResultSetCount
        ' ReaderCommandBehavior from Configuration is used only when there is no transaction;
        ' inside a transaction, CommandBehavior.Default is used.
        aSpoolsSelect3 = cmaSpoolsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


        ' The caller reads from this reader, but must still Close or Dispose this object to
        ' release the connection and the store.
        Return aSpoolsSelect3
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            ' Set before any release step, so repeated Dispose or Close calls do nothing.
            m_Disposed = True
            Try
                If aSpoolsSelect3 IsNot Nothing Then aSpoolsSelect3.Close()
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

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: for [JobID asc, SpoolID asc], True gives " ORDER BY  TM1.[JobID],  TM1.[SpoolID]"
    ''' and False gives each column with " DESC". An empty list gives "". Every item must be an
    ''' OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                      ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strSeparator As String = ""
        Dim orderAttr As OrderAttribute

        If ListOrder.Count > 0 Then
            strSeparator = " ORDER BY "
        End If

        For Each orderAttr In ListOrder
            ' An attribute is left without DESC only when its own direction equals AscendingOrder,
            ' so passing False reverses every column.
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                strOrder += strSeparator & " " & orderAttr.OrderAttributeString
            Else
                strOrder += strSeparator & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            strSeparator = ", "

        Next

        Return strOrder

    End Function

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The processed filter text is recomputed on each assignment and used by the next
            ' Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Aspools()
        ' The default sort is ascending by JobID, then by SpoolID.
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.JobID, True))
        Order.Add(New OrderAttribute(Attribute.SpoolID, True))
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
        lV9strNumb = ""
        lV10strDra = ""
        ' When no transaction is set, or the last one came from the slot, the slot is read again
        ' on each Open, so a slot transaction started later is picked up.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Set after the assignment, because the Transaction setter just cleared it.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
