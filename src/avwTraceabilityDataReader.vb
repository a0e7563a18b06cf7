' Reads the aTraceability rows for one JobID through a Deklarit DataStore and returns a live
' IDataReader. Each Open calls init_reader, which disposes any earlier reader, connection and
' store, picks up the transaction, rebuilds the ORDER BY text from Order and creates a new
' DataStore; Open then builds the SELECT from the Filter text and that order, binds @lngJobID and
' runs it. The caller must call Close or Dispose to release the reader, connection and store.
' Order holds OrderAttribute entries whose column text is looked up in attributeNames by the
' Attribute value.
Imports System.Data
Imports Deklarit
Imports Deklarit.Data
Imports System.Collections

Public Class avwTraceabilityDataReader

  Implements System.IDisposable

  Sub New()
    MyBase.New()

    ' The default order is JobID ascending, so orderString starts as " ORDER BY  TM1.[JobID]".
    Call Init_order_Atraceability()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
  End Sub

  Private Sub init_reader()

    If Not m_Disposed AndAlso dsDefault IsNot Nothing Then Dispose()

    Call Initialize()

    ' The order text is rebuilt here on every Open, so changes made to Order after construction
    ' apply to the next query.
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)

    ' A new DataStore is made on each Open, with the SQL Server handler and the configured
    ' connection string.
    dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    m_Disposed = False
    m_Closed = True

  End Sub
  Public Function Open(ByVal lngJobID As Long) As IDataReader
    init_reader()

    m_Closed = False

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' filterString sits directly in front of the JobID condition; if Filter was never set it is
    ' Nothing, which VB concatenates as an empty string.
    m_WhereString = " WHERE " & filterString & "  TM1.[JobID] = @lngJobID"

    scmdbuf = "SELECT " & _
              "TM1.[TraceabilityWeldNumber], " & _
              "TM1.[TraceabilityWelderID1], " & _
              "TM1.[TraceabilityWeldDate], " & _
              "TM1.[TraceabilityProcedure], " & _
              "TM1.[TraceabilityBatch1], " & _
              "TM1.[TraceabilityHeatCert], " & _
              "TM1.[TraceabilityPart], " & _
              "TM1.[TraceabilityHeatNo], " & _
              "TM1.[TraceabilityPartUniqID], " & _
              "TM1.[TraceabilityIsVisual], " & _
              "TM1.[TraceabilityPass1], " & _
              "TM1.[TraceabilityRT], " & _
              "TM1.[TraceabilityMP], " & _
              "TM1.[TraceabilityUT], " & _
              "TM1.[TraceabilityNDTReportNo], " & _
              "TM1.[TraceabilityNDTResult], " & _
              "TM1.[TraceabilityDrawing], " & _
              "TM1.[TraceabilitySpoolNumber], " & _
              "TM1.[JobID], " & _
              "TM1.[TraceabilityID] " & _
              "FROM [aTraceability] TM1" & _
              m_WhereString & " " & _
              orderString & "  "

    cmaTraceabilitySelect3 = connDefault.GetCommand(scmdbuf, False)

    ' The parameter is added only when the command has none yet, so it never gets a second one;
    ' index 0 is then the JobID value.
    If cmaTraceabilitySelect3.IDbCommand.Parameters.Count = 0 Then
      cmaTraceabilitySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
    End If

    cmaTraceabilitySelect3.SetParameter(0, lngJobID)

    ' The Or keeps the error flags the command already has and adds ConcurrencyError.
    cmaTraceabilitySelect3.ErrorMask = cmaTraceabilitySelect3.ErrorMask Or ErrorMask.ConcurrencyError

    ' Outside a transaction the configured reader behavior is used; inside one,
    ' CommandBehavior.Default is used.
    aTraceabilitySelect3 = cmaTraceabilitySelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

    Return aTraceabilitySelect3

  End Function

#Region " IDisposable Support "

  Public Sub Dispose() Implements System.IDisposable.Dispose

    ' The flag is set first so that a second Dispose or Close does nothing; the nested Finally
    ' blocks still close the connection and run Cleanup if an earlier Close throws.
    If Not m_Disposed Then
      m_Disposed = True
      Try
        If aTraceabilitySelect3 IsNot Nothing Then aTraceabilitySelect3.Close()
      Finally
        Try
          If connDefault IsNot Nothing Then connDefault.Close()
        Finally
          Call Cleanup()
        End Try
      End Try
    End If

  End Sub

  Public Sub Close()

    Dispose()

  End Sub
#End Region

  Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String

    Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      ' The column text is attributeNames indexed by the enum's integer value.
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

  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim objOrderAttrib As OrderAttribute
    Dim sOrder As String = ""
    Dim sSep As String = ""

    ' An empty list gives an empty string, so the query then has no ORDER BY.
    If ListOrder.Count > 0 Then sSep = " ORDER BY "

    For Each objOrderAttrib In ListOrder
      ' Example: for [JobID ascending, TraceabilityID descending], True gives " ORDER BY
      ' TM1.[JobID],  TM1.[TraceabilityID] DESC" and False flips it to " ORDER BY  TM1.[JobID]
      ' DESC,  TM1.[TraceabilityID]".
      If objOrderAttrib.OrderAttributeAscending = AscendingOrder Then
        sOrder = sOrder & sSep & " " & objOrderAttrib.OrderAttributeString
      Else
        sOrder = sOrder & sSep & " " & objOrderAttrib.OrderAttributeString & " DESC"
      End If
      sSep = ", "
    Next objOrderAttrib

    Return sOrder
  End Function

  Public Property Filter() As String
    Get
      Return filterCondition
    End Get
    Set(ByVal Value As String)
      filterCondition = Value
      ' The filter text is worked out when it is set, and it is used on the next Open.
      filterString = QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property

  Private Sub Init_order_Atraceability()

    Order = New ArrayList
    Call Order.Add(New OrderAttribute(Attribute.JobID, True))

  End Sub

  Public Enum Attribute
    TraceabilityWeldNumber
    TraceabilityWelderID1
    TraceabilityWeldDate
    TraceabilityProcedure
    TraceabilityBatch1
    TraceabilityHeatCert
    TraceabilityPart
    TraceabilityHeatNo
    TraceabilityPartUniqID
    TraceabilityIsVisual
    TraceabilityPass1
    TraceabilityRT
    TraceabilityMP
    TraceabilityUT
    TraceabilityNDTReportNo
    TraceabilityNDTResult
    TraceabilityDrawing
    TraceabilitySpoolNumber
    JobID
    TraceabilityID
  End Enum

  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
  End Function

  ''' <summary>
  ''' The entries must stay in the same order as the Attribute enum, because lookups index this
  ''' array by the enum value.
  ''' </summary>
  Private Shared attributeNames() As String = { _
    "TM1.[TraceabilityWeldNumber]", _
    "TM1.[TraceabilityWelderID1]", _
    "TM1.[TraceabilityWeldDate]", _
    "TM1.[TraceabilityProcedure]", _
    "TM1.[TraceabilityBatch1]", _
    "TM1.[TraceabilityHeatCert]", _
    "TM1.[TraceabilityPart]", _
    "TM1.[TraceabilityHeatNo]", _
    "TM1.[TraceabilityPartUniqID]", _
    "TM1.[TraceabilityIsVisual]", _
    "TM1.[TraceabilityPass1]", _
    "TM1.[TraceabilityRT]", _
    "TM1.[TraceabilityMP]", _
    "TM1.[TraceabilityUT]", _
    "TM1.[TraceabilityNDTReportNo]", _
    "TM1.[TraceabilityNDTResult]", _
    "TM1.[TraceabilityDrawing]", _
    "TM1.[TraceabilitySpoolNumber]", _
    "TM1.[JobID]", _
    "TM1.[TraceabilityID]" _
    }

  Public Property Transaction() As IDbTransaction

    Get
      Return daCurrentTransaction
    End Get

    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      ' A transaction set from outside is kept by Initialize instead of being replaced by the
      ' thread slot's value.
      m_TransactionFromSlot = False
    End Set

  End Property

#Region " Private methods "

  Protected Sub Cleanup()

    If dsDefault IsNot Nothing Then dsDefault.Dispose()

  End Sub

  Private Sub Initialize()

    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    m_WhereString = ""

    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      ' When no transaction was set, the one stored in the thread's named slot is used, read
      ' again on every Open, so this reader joins the thread's current ambient transaction.
      Transaction = _
        CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot( _
        DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      ' This has to come after the Transaction assignment, because that setter clears the flag.
      m_TransactionFromSlot = True
    End If

  End Sub

#End Region


  Private daCurrentTransaction As IDbTransaction
  Private m_TransactionFromSlot As Boolean
  Private filterCondition As String
  Private filterString, filterStringCond As String
  Private orderString, reverseOrderString As String
  Private orderArray As ArrayList
  Private scmdbuf As String
  Private m_WhereString As String
  Private m_Disposed As Boolean
  Private m_Closed As Boolean
  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  Private cmaTraceabilitySelect3 As ReadWriteCommand
  Private aTraceabilitySelect3 As IDataReader

End Class
