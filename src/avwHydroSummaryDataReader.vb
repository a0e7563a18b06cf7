Option Explicit On 

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit
Imports Deklarit.Data

Public Class avwHydroSummaryDataReader
    Implements IDisposable


#Region " Constructor "
    Public Sub New()
        MyBase.New()
        Init_order_Ahydrosummary()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        If dsDefault IsNot Nothing AndAlso Not m_Disposed Then
            Dispose()
        End If
        Initialize()
        ' The order strings are rebuilt here because Order may have been replaced after
        ' construction; the constructor's strings come from the empty initial list.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Each Open creates its own DataStore, and Dispose disposes it through Cleanup.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
#End Region

#Region " Attributes "
    Private daCurrentTransaction As IDbTransaction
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

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaHydroSummarySelect3 As ReadWriteCommand
    Private aHydroSummarySelect3 As IDataReader
    ''' <summary>
    ''' The order of these names must match the Attribute enum, because OrderAttribute and
    ''' GetAttributeName index this array by the enum value.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[HydroSummaryID]", _
                                                 "T2.[ChargeTypeDescription]", _
                                                 "T2.[ChargeTypeHyRate]", _
                                                 "TM1.[HydroSummaryCharge]", _
                                                 "TM1.[HydroSummaryQuantity]", _
                                                 "TM1.[HydroSummaryQuoteUnit]", _
                                                 "TM1.[HydroSummaryVariance]", _
                                                 "TM1.[HydroSummaryTotal]", _
                                                 "TM1.[HydroSummaryVarianceTotal]"}
#End Region

#Region " Enumerations "
    Public Enum Attribute
        HydroSummaryID
        ChargeTypeDescription
        ChargeTypeHyRate
        HydroSummaryCharge
        HydroSummaryQuantity
        HydroSummaryQuoteUnit
        HydroSummaryVariance
        HydroSummaryTotal
        HydroSummaryVarianceTotal
    End Enum
#End Region

#Region " Properties "

    '''<summary>
    ''' Passes the transaction explicitely to the dataobject, otherwise the
    ''' transaction stored within the thread object in a special slot
    ''' is used
    '''</summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    '''<summary>
    ''' Returns a reference to a filtered data reader. Filtering is dones in the database
    ''' server. Reading the data is controlled via a while loop.
    '''
    ''' Example:
    ''' while reader.Read
    '''       Print(reader.Item(0)) 
    ''' end while
    '''</summary>
    Public Function Open(ByVal lngJobID As Long) As System.Data.IDataReader

        init_reader()
        ' init_reader leaves m_Closed True, so the reader is marked open only here.
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Columns 0 to 8 follow the Attribute enum, so reader.Item(Attribute.X) lines up; columns
        ' 9 and 10 are ChargeTypeID and JobID, which have no enum member.
        scmdbuf = "SELECT TM1.[HydroSummaryID], T2.[ChargeTypeDescription], T2.[ChargeTypeHyRate], TM1.[HydroSummaryCharge], TM1.[HydroSummaryQuantity], TM1.[HydroSummaryQuoteUnit], TM1.[HydroSummaryVariance], TM1.[HydroSummaryTotal], TM1.[HydroSummaryVarianceTotal], TM1.[ChargeTypeID], TM1.[JobID] FROM ([aHydroSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])"


        sWhereString = ""

        ' A JobID of 0 adds no filter, so rows for every job are returned.
        If lngJobID <> 0 Then

            ' A condition already in the clause is joined with "and"; otherwise the JobID test
            ' starts the clause.
            If "".TrimEnd(" ") <> sWhereString.TrimEnd(" ") Then
                sWhereString = sWhereString & " and (TM1.[JobID] = " & Utils.StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobID] = " & Utils.StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If

        If "".TrimEnd(" ") <> sWhereString.TrimEnd(" ") Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If

        ' orderString already begins with " ORDER BY ", so it is appended as is; it is empty when
        ' Order holds no entries.
        If orderString.TrimEnd(" ") <> "".TrimEnd(" ") Then
            scmdbuf = scmdbuf & orderString
        End If

        cmaHydroSummarySelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Adds NO_ROWS_AFFECTED to the command's error mask, so a job with no summary rows yields
        ' an empty reader.
        cmaHydroSummarySelect3.ErrorMask = cmaHydroSummarySelect3.ErrorMask Or Deklarit.Data.ErrorMask.NO_ROWS_AFFECTED

        ' Without a transaction the configured reader behaviour applies; inside a transaction
        ' CommandBehavior.Default is used instead.
        aHydroSummarySelect3 = cmaHydroSummarySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, _
                                                                       Configuration.ReaderCommandBehavior, _
                                                                       CommandBehavior.Default))
        Return aHydroSummarySelect3
    End Function

#End Region

#Region " Dispose and Close "
    '''<summary>
    ''' Standardized destructor of the class. Will be called by a close call.
    ''' Upon closing a reader the associated reader and connection are being
    ''' closed and the data store is being disposed.
    '''</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Dispose or Close calls do nothing.
        If Not (m_Disposed) Then
            m_Disposed = True

            ' The nested Finally blocks close the connection even if closing the reader throws,
            ' and dispose the data store even if closing the connection throws.
            Try
                If aHydroSummarySelect3 IsNot Nothing Then aHydroSummarySelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    '''<summary>
    ''' Closes the reader object
    '''</summary>
    Public Sub Close()
        Dispose()
    End Sub

#End Region


#Region " Order Methods "

    Public Class OrderAttribute
        Public Sub New(ByVal attributeName As Attribute, _
                       ByVal ascending As Boolean)
            MyBase.New()
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            ' The column text is fixed when the OrderAttribute is created.
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            MyBase.New()

            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

    '''<summary>
    ''' Controls the order of the resultset. Assign an array of OrderAttributes.
    ''' Each OrderAttribute specifies the column and the order direction (asc, desc).
    '''
    ''' Example:
    ''' Order = New ArrayList
    ''' Order.Add(New OrderAttribute(Attribute, Boolean))
    '''</summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    '''<summary>
    ''' Constructs the "ORDER BY" statement based on the attributes in the array list
    ''' and the sort order
    '''</summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                          ByVal AscendingOrder As Boolean) As String
        Dim loItem As OrderAttribute
        Dim strOrder As String = ""
        Dim sep As String = ""

        ' An empty list returns "", so no ORDER BY clause is added.
        If ListOrder.Count > 0 Then
            sep = " ORDER BY "
        End If

        For Each loItem In ListOrder
            ' Passing False flips every direction. For ChargeTypeDescription ascending and
            ' HydroSummaryTotal descending, True gives " ORDER BY  T2.[ChargeTypeDescription],
            ' TM1.[HydroSummaryTotal] DESC" and False gives " ORDER BY  T2.[ChargeTypeDescription]
            ' DESC,  TM1.[HydroSummaryTotal]".
            If loItem.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & sep & " " & loItem.OrderAttributeString
            Else
                strOrder = strOrder & sep & " " & loItem.OrderAttributeString & " DESC"
            End If
            sep = ", "
        Next
        Return strOrder
    End Function

#Region " Secondary Keys "
    Private Sub Init_order_Ahydrosummary()
        Order = New ArrayList

    End Sub

#End Region

#End Region

#Region " Utility Methods "

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        GetAttributeName = avwHydroSummaryDataReader.attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()

    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""

        ' The thread slot is read only when no transaction was set, and read again on every Open
        ' while the transaction in use came from it.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

End Class
