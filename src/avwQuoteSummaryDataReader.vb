' Runs a query over the aQuoteSummary table and hands the open data reader to the caller. Open
' first disposes any earlier run. It then builds a fresh DataStore and connection, joined to an
' explicitly set Transaction or to one read from a thread data slot. It assembles the SELECT with
' an optional JobSectionID filter and an ORDER BY built from the Order list, and executes it. The
' reader depends on this object's connection, so read it fully before Close or Dispose, which
' release the reader, connection and DataStore in that order.
Option Strict Off
Option Explicit On 

Imports System
Imports Deklarit.Data
Imports Deklarit.Utils


Public Class avwQuoteSummaryDataReader
    Implements System.IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction 
    ''' <summary>
    ''' True when the current transaction came from the thread data slot rather than the Transaction
    ''' setter, so Initialize may replace it on the next Open.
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
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaQuoteSummarySelect3 As ReadWriteCommand
    Private aQuoteSummarySelect3 As System.Data.IDataReader
    
    
'## Visual Basic Generated Code. DO NOT DELETE OR MODIFY ANY LINE ABOVE.
   ' This region is maintained by PBF to hold local variables and local code.
   ' Do not modify it or remove it, as the PBF will issue an error message if the region is not present.
'## End Generated Code.

    Sub New()
'## Visual Basic Generated Code. DO NOT DELETE OR MODIFY ANY LINE ABOVE.
        Init_order_Aquotesummary()

'## End Generated Code. 

'## Visual Basic Generated Code. DO NOT DELETE OR MODIFY ANY LINE BELOW.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

'## End Generated Code. 
    End Sub
    
    Private Sub init_reader()
        Initialize()
'## Visual Basic Generated Code. DO NOT DELETE OR MODIFY ANY LINE BELOW.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
'## End Generated Code. 
    End Sub
    
    Public Shadows Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' Marking the transaction as explicit stops Initialize from overwriting it with the
            ' thread slot's value.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
    
    Public Shadows Function Open(ByVal lngSectionJobID As Long) As System.Data.IDataReader

'## Visual Basic Generated Code. DO NOT DELETE OR MODIFY ANY LINE BELOW.
        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
        m_Closed = False
        ' Passing the current transaction lets the connection join it; when none is set, Nothing
        ' is passed.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], TM1.[QuoteSummaryQualification], " & _
            "TM1.[QuoteSummaryFacility], TM1.[QuoteSummaryEquipment], TM1.[QuoteSummarySiteFabrication], " & _
            "TM1.[QuoteSummaryShopFabrication], TM1.[QuoteSummaryDemobilisation], TM1.[QuoteSummaryMaterial], " & _
            "TM1.[QuoteSummaryAdmin], TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], TM1.[QuoteSummaryInsurance], " & _
            "TM1.[JobSectionID] " & _
            "FROM [aQuoteSummary] TM1"

        sWhereString = ""
        ' Zero means no filter, so every row is returned; e.g. 42 yields " (TM1.[JobSectionID] =
        ' 42)" formatted to width 12.
        If (lngSectionJobID <> 0) Then
            If "" <> sWhereString Then
                sWhereString = sWhereString & " and (TM1.[JobSectionID] = " & StringUtil.Str(lngSectionJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobSectionID] = " & StringUtil.Str(lngSectionJobID, 12, 0) & ")"
            End If
        End If

        If "" <> sWhereString Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If

        If orderString <> "" Then
            ' orderString already begins with a space and " ORDER BY ", so it is appended
            ' directly; an empty Order adds nothing.
            scmdbuf = scmdbuf & orderString
        End If

        cmaQuoteSummarySelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Adds the InvalidSQLStatement flag to the command's existing mask, keeping any flags
        ' already set.
        cmaQuoteSummarySelect3.ErrorMask = (cmaQuoteSummarySelect3.ErrorMask Or ErrorMask.InvalidSQLStatement)
        ' Uses the configured reader behavior only when there is no transaction; inside a
        ' transaction the default behavior is used.
        aQuoteSummarySelect3 = cmaQuoteSummarySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))

'## End Generated Code.

        Open = aQuoteSummarySelect3

    End Function

    ' This method disposes the data reader.
    '
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            ' Set before any cleanup, so a second Dispose or Close does nothing.
            m_Disposed = True
            Try
                If aQuoteSummarySelect3 IsNot Nothing Then aQuoteSummarySelect3.Close()
                aQuoteSummarySelect3 = Nothing
            Finally
                ' The nested Finally blocks still close the connection and dispose the DataStore
                ' when closing the reader throws.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                    connDefault = Nothing
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub
    
    Public Sub Close()
        ' Close and Dispose are the same operation; Open can be called again afterwards because it
        ' rebuilds everything.
        Dispose()
	End Sub
	
    ''' <summary>
    ''' One sort key: a column from the Attribute enum plus a direction, with its SQL column text
    ''' resolved once at construction.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, _
                        ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' Indexes attributeNames by the enum value, e.g. QuoteSummaryProfit (10) gives
            ' "TM1.[QuoteSummaryProfit]".
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)

        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)

        End Sub

    End Class

    ''' <summary>
    ''' Expects a list of OrderAttribute objects; GetOrderString casts each element to that type.
    ''' </summary>
    Public Shadows Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                    ByVal AscendingOrder As Boolean) As String

        Dim ColumnOrder As New OrderAttribute(Attribute.QuoteSummaryID, False)
        Dim sOrder As String = ""
        Dim sDelim As String = ""

        ' An empty list leaves sDelim empty and skips the loop, so the result is "".
        If ListOrder.Count > 0 Then sDelim = " ORDER BY "
        For Each ColumnOrder In ListOrder
            ' With AscendingOrder False, every direction is flipped. The list [QuoteSummaryID
            ' ascending, QuoteSummaryProfit descending] then gives " ORDER BY
            ' TM1.[QuoteSummaryID] DESC,  TM1.[QuoteSummaryProfit]".
            If ColumnOrder.OrderAttributeAscending = AscendingOrder Then
                sOrder = sOrder & sDelim & " " & _
                    ColumnOrder.OrderAttributeString
            Else
                sOrder = sOrder & sDelim & " " & _
                    ColumnOrder.OrderAttributeString & " DESC"
            End If
            ' After the first key, later keys are joined with commas instead of the ORDER BY
            ' prefix.
            sDelim = ", "
        Next

        Return sOrder

    End Function

    Private Sub Init_order_Aquotesummary()

        ' The constructor starts with no sort keys, so results come in whatever order the database
        ' returns.
        Order = New ArrayList()

    End Sub

'## Visual Basic Generated Code. DO NOT DELETE OR MODIFY ANY LINE BELOW.

    Private Shared attributeNames() As String = _
            {"TM1.[QuoteSummaryID]" , "TM1.[QuoteSummaryAdministration]" , "TM1.[QuoteSummaryQualification]" , "TM1.[QuoteSummaryFacility]" , _
             "TM1.[QuoteSummaryEquipment]" , "TM1.[QuoteSummarySiteFabrication]" , "TM1.[QuoteSummaryShopFabrication]" , "TM1.[QuoteSummaryDemobilisation]" , _
             "TM1.[QuoteSummaryMaterial]" , "TM1.[QuoteSummaryAdmin]" , "TM1.[QuoteSummaryProfit]" , "TM1.[QuoteSummaryContingency]" , _
             "TM1.[QuoteSummaryInsurance]"}

    ''' <summary>
    ''' Each value is an index into attributeNames; both have 13 entries, 0 to 12. JobSectionID is
    ''' selected but has no entry here, so it cannot be used as a sort key.
    ''' </summary>
    Public Enum Attribute
        QuoteSummaryID = 0
        QuoteSummaryAdministration = 1
        QuoteSummaryQualification = 2
        QuoteSummaryFacility = 3
        QuoteSummaryEquipment = 4
        QuoteSummarySiteFabrication = 5
        QuoteSummaryShopFabrication = 6
        QuoteSummaryDemobilisation = 7
        QuoteSummaryMaterial = 8
        QuoteSummaryAdmin = 9
        QuoteSummaryProfit = 10
        QuoteSummaryContingency = 11
        QuoteSummaryInsurance = 12
    End Enum

    Public Shared Function GetAttributeName(ByVal attribute As avwQuoteSummaryDataReader.Attribute) As String
        Return (attributeNames(attribute))
    End Function

    Protected Sub Cleanup()
        ' Disposing the DataStore and clearing the field lets the next Open see dsDefault as
        ' Nothing.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
        dsDefault = Nothing
    End Sub
    
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""
        ' Refreshes from the thread slot only when no transaction is set or the current one came
        ' from the slot; an explicitly set transaction is kept.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Must follow the property assignment, because the setter has just reset this flag to
            ' False.
            m_TransactionFromSlot = True
        End If
   End Sub
'## End Generated Code. 

End Class
