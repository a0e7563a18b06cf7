''' <summary>
''' Reads the quote material rows, each joined to its part's number and optionally limited to one
''' job section, and returns an open data reader to the caller. Open resets the instance through
''' init_reader and Initialize, which pick up a transaction from the thread's named data slot unless
''' one was assigned through Transaction. It then builds the SELECT with a WHERE clause and an ORDER
''' BY taken from Order, and executes it. The reader, its connection and the DataStore stay owned by
''' this object, so they are released through Close or Dispose. GetOrderString and GetAttributeName
''' map the Attribute enum onto SQL column names through attributeNames.
''' </summary>
Public Class avwQuoteMaterialsDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread data slot. Such a transaction is read
    ''' again on each Open, while one assigned through Transaction is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private sWhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmaQuoteMaterialsSelect3 As Deklarit.Data.ReadWriteCommand
    Private aQuoteMaterialsSelect3 As System.Data.IDataReader

    Public Sub New()
        Init_order_Aquotematerials()

        ' Built here from the default order. init_reader rebuilds both strings, so changes made to
        ' Order before Open take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ' Initializes the DataStore, Connection, Clears for SQL buffer and where clause string, sets the condition
    Private Sub init_reader()

        ' A second Open on the same instance first closes the earlier reader, connection and
        ' DataStore. On the first call dsDefault is Nothing, so this is skipped.
        If dsDefault IsNot Nothing AndAlso Not m_Disposed Then Dispose()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ' Returns/sets the transaction object to use. Default is Nothing and the Datastore treats it.
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag stops Initialize from replacing this value with the thread slot's
            ' transaction.
            m_TransactionFromSlot = False
        End Set
    End Property

    ' Opening method
    Public Function Open(ByVal lngJobSectionID As Long) As System.Data.IDataReader
        ' Initializes datareader INTERNAL objects
        init_reader()
        m_Closed = False

        ' Gets a connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Sets the command string
        scmdbuf = "SELECT TM1.[QuoteMaterialID], T2.[PartNumber], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialMarkup], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialNotes], TM1.[PartID], TM1.[JobSectionID] FROM ([aQuoteMaterials] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])"

        '	Where clause construction
        sWhereString = ""
        ' For a Long, comparing with Nothing compares with 0, so passing 0 adds no filter and
        ' returns the rows of every job section.
        If lngJobSectionID <> Nothing Then
            ' sWhereString is empty at this point, so the Else branch, with no leading "and", is
            ' the one taken.
            If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " and (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            End If
        End If
        If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If

        ' orderString comes from Order. With the default order it is " ORDER BY
        ' TM1.[QuoteMaterialID] DESC", and an empty Order list leaves the query unsorted.
        If orderString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then
            scmdbuf = scmdbuf & orderString
        End If

        ' Executes the reader
        cmaQuoteMaterialsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaQuoteMaterialsSelect3.ErrorMask = cmaQuoteMaterialsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.OracleROWID
        aQuoteMaterialsSelect3 = cmaQuoteMaterialsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))

        ' Closing only this reader leaves connDefault and dsDefault open until Close or Dispose is
        ' called on this object.
        Return aQuoteMaterialsSelect3
    End Function

    ' CLASS DISPOSAL - Closes reader and calls class cleanup.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' m_Disposed is set before anything is closed, so repeated calls do nothing. The nested
        ' Finally blocks still close the connection and dispose the DataStore if closing the
        ' reader throws. Open clears the flag again, so the instance can be reopened.
        If (Not m_Disposed) Then
            m_Disposed = True
            Try
                If aQuoteMaterialsSelect3 IsNot Nothing Then aQuoteMaterialsSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ' Call Dispose instead.
    Public Sub Close()
        Dispose()
    End Sub

#Region "Properties"
    ' Orders the returned by the reader. Reader can be ordered by more than one field, field 
    ' aliases or atributes(by extent).
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
#End Region

#Region "Order clause construction methods"

    ' Shared method provided for constructing ORDER BY clauses
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strOrderByCondition As String = ""
        ' Example: a single QuoteMaterialID item flagged not ascending gives " ORDER BY
        ' TM1.[QuoteMaterialID] DESC" when AscendingOrder is True, and " ORDER BY
        ' TM1.[QuoteMaterialID]" when it is False. That is how reverseOrderString flips every
        ' direction. An empty list gives an empty string, and a list of Nothing throws here.
        If ListOrder.Count > 0 Then
            strOrderByCondition = " ORDER BY "
        End If
        ' The first item gets the ORDER BY prefix and each later one a comma. An item that is not
        ' an OrderAttribute throws an InvalidCastException.
        For Each itmOrder As OrderAttribute In ListOrder
            If itmOrder.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & strOrderByCondition & " " & itmOrder.OrderAttributeString
            Else
                strOrder = strOrder & strOrderByCondition & " " & itmOrder.OrderAttributeString & " DESC"
            End If
            strOrderByCondition = ", "
        Next

        Return strOrder

    End Function

    ' End of order clause construction methods
#End Region

#Region "Order arrays construction methods"

    ' Sets order arrays ENUMARATED attributes
    Private Sub Init_order_Aquotematerials()
        Order = New ArrayList
        ' Flagged not ascending, so Open sorts by QuoteMaterialID descending.
        Order.Add(New OrderAttribute(Attribute.QuoteMaterialID, False))
    End Sub

    ' End of order arrays methods
#End Region

#Region "Utility methods"
    ' Returns attribute names. They can be used to manually construct where clause conditions
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' The enum value indexes attributeNames directly, so its numbering must match the array's
        ' order. A value outside 0 to 9 throws IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

#End Region

#Region "Bag"
    ' Attributes' SQL-names
    Private Shared attributeNames() As String = New String() {"TM1.[QuoteMaterialID]", "T2.[PartNumber]", "TM1.[QuoteMaterialUnit]", "TM1.[QuoteMaterialUnitCost]", "TM1.[QuoteMaterialMarkup]", "TM1.[QuoteMaterialTotalCost]", "TM1.[QuoteMaterialSqm]", "TM1.[QuoteMaterialTotalSqm]", "TM1.[QuoteMaterialNotes]", "TM1.[PartID]"}

    ' Enumeration of columns
    Public Enum Attribute
        QuoteMaterialID = 0
        PartNumber = 1
        QuoteMaterialUnit = 2
        QuoteMaterialUnitCost = 3
        QuoteMaterialMarkup = 4
        QuoteMaterialTotalCost = 5
        QuoteMaterialSqm = 6
        QuoteMaterialTotalSqm = 7
        QuoteMaterialNotes = 8
        PartID = 9
    End Enum

    ' Order By columns 
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' With no direction given, the attribute sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
#End Region

#Region "Cleanup method"
    ' CLASS DISPOSAL - Disposes the datastore.
    Protected Sub Cleanup()
        ' Dispose closes the connection before calling this, so this only releases the DataStore.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

#End Region

#Region "Initialize method"

    ' INTERNAL OBJECTS INITIALIZATION
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        sWhereString = ""

        ' A transaction set by the caller survives; otherwise the thread slot is read on each
        ' call. Assigning through the Transaction property clears m_TransactionFromSlot, which is
        ' why the flag is set back to True afterwards.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If

    End Sub
#End Region

End Class
