' Builds and runs a SELECT over variation material rows joined to their job and that job's
' company, optionally filtered by job, and returns the live data reader. Open resets state through
' init_reader and Initialize, which picks up a transaction from a named thread data slot unless
' one was assigned explicitly, then creates a DataStore and assembles the SQL from a fixed select,
' the job filter and the order text built from the Order list. Because init_reader recomputes the
' order text, Order must be set before Open to take effect. Dispose closes the reader, then the
' connection, then the store.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Utils.StringUtil

Public Class avwVariationMaterialsDataReader
    Implements IDisposable

    ''' <summary>
    ''' Each member's integer value indexes attributeNames, so a new member needs an entry at the
    ''' same position there.
    ''' </summary>
    Public Enum Attribute
        VariationMaterialID
        VariationMaterialPO
        VariationMaterialDate
        CompanyName
        VariationMaterialDD
        VariationMaterialPart
        VariationMaterialHeatNo
        VariationMaterialHeatCert
        VariationMaterialQuantity
        VaiationMaterialAmount
        VariationMaterialCostEx
        VariationMaterialCostInc
        JobID
    End Enum

    ''' <summary>
    ''' Column expressions in the same order as the Attribute enum; TM1 and T3 are the table aliases
    ''' used in the SELECT built by Open.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[VariationMaterialID]", "TM1.[VariationMaterialPO]", "TM1.[VariationMaterialDate]", "T3.[CompanyName]", "TM1.[VariationMaterialDD]", "TM1.[VariationMaterialPart]", "TM1.[VariationMaterialHeatNo]", "TM1.[VariationMaterialHeatCert]", "TM1.[VariationMaterialQuantity]", "TM1.[VaiationMaterialAmount]", "TM1.[VariationMaterialCostEx]", "TM1.[VariationMaterialCostInc]", "TM1.[JobID]"}

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is looked up once here, so GetOrderString can use it directly.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    'Transaction Object for the data reader
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot; Initialize then re-reads the
    ''' slot on each Open, while an explicitly assigned transaction is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private filterCondition, filterString, filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Dim scmdbuf As String
    Dim sWhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaVariationMaterialsSelect3 As Deklarit.Data.ReadWriteCommand
    Private aVariationMaterialsSelect3 As System.Data.IDataReader

    Public Sub New()
        Init_order_Avariationmaterials()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' Opening again releases the previous reader, connection and store before new ones are
        ' made.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Initialize assigns through this setter and then sets the flag back to True, so only
            ' caller assignments leave it False.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal intJobID As Int64) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], T3.[CompanyName], TM1.[VariationMaterialDD], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID], T2.[CompanyID] FROM (([aVariationMaterials] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])"
        sWhereString = ""
        ' A job ID of zero adds no filter, so rows for every job are returned.
        If intJobID <> 0 Then
            ' The " and " prefix is used only when an earlier condition is already in
            ' sWhereString.
            If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " and (TM1.[JobID] = " & Str(intJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobID] = " & Str(intJobID, 12, 0) & ")"
            End If
        End If
        If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        ' A non-empty Order list yields text starting with " ORDER BY "; an empty list yields ""
        ' and no clause is added.
        If orderString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then
            scmdbuf = scmdbuf & orderString
        End If

        cmaVariationMaterialsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaVariationMaterialsSelect3.ErrorMask = cmaVariationMaterialsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.Concurrently
        ' Outside a transaction the configured reader behavior applies; inside one, Default is
        ' used. The reader is returned to the caller, but Dispose also closes it.
        aVariationMaterialsSelect3 = cmaVariationMaterialsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aVariationMaterialsSelect3

    End Function

    ''' <summary>
    ''' The m_Disposed guard makes repeat calls do nothing; the nested Finally blocks make the
    ''' connection close and Cleanup run even if an earlier Close throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not aVariationMaterialsSelect3 Is Nothing Then aVariationMaterialsSelect3.Close()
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

    'Properties
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' With AscendingOrder False, every direction is flipped. Example: [CompanyName ascending,
    ''' JobID descending] gives " ORDER BY  T3.[CompanyName],  TM1.[JobID] DESC" for True and "
    ''' ORDER BY  T3.[CompanyName] DESC,  TM1.[JobID]" for False. Items must be OrderAttribute
    ''' objects.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim it As OrderAttribute
        Dim OrderString As String = ""
        Dim separator As String = ""
        If ListOrder.Count > 0 Then separator = " ORDER BY "
        For Each it In ListOrder
            If it.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & separator & " " & it.OrderAttributeString
            Else
                OrderString = OrderString & separator & " " & it.OrderAttributeString & " DESC"
            End If
            ' After the first item the ORDER BY keyword is replaced by a comma separator.
            separator = ", "
        Next
        Return OrderString
    End Function

    Private Sub Init_order_Avariationmaterials()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return (attributeNames(attribute))
    End Function

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""
        ' The slot is read when no transaction is set or when the current one also came from the
        ' slot.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' GetData returns Object; Option Strict Off lets it be assigned to IDbTransaction
            ' without an explicit cast.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub

End Class 'avwVariationMaterialsDataReader
