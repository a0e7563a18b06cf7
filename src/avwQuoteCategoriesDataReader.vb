' Runs a filtered, ordered SELECT over the aQuotes table and returns the live IDataReader. This
' object still owns the reader, its connection and the Deklarit DataStore behind them. Open builds
' the SQL from up to three optional filters and the Order list, and creates a fresh DataStore each
' time after disposing any earlier one. The transaction comes from the Transaction property or,
' when none was set, from a named thread data slot read on every Open. Dispose or Close releases
' the reader, the connection and the store together.
Option Strict Off

Public Class avwQuoteCategoriesDataReader
  Implements IDisposable

  ''' <summary>
  ''' The integer values index attributeNames, so this order must stay in step with that array.
  ''' </summary>
  Public Enum Attribute
    QuoteID
    QuoteOrder
    QuoteDescription
    QuoteOperation
    QuoteRate
    QuoteUnit
    QuoteExt
    QuoteExtValue
    QuoteSubbie
    QuoteERW
    QuoteLabour
    QuoteSectionID
    QuoteGroup
  End Enum

  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when Initialize took the transaction from the thread slot rather than the caller, which
  ''' lets the next Open replace it.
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

  ''' <summary>
  ''' Column expressions looked up by Attribute value. An enum member without a matching entry here
  ''' makes lookups go out of range.
  ''' </summary>
  Private Shared attributeNames() As String = { _
                              "TM1.[QuoteID]", _
                              "TM1.[QuoteOrder]", _
                              "TM1.[QuoteDescription]", _
                              "TM1.[QuoteOperation]", _
                              "TM1.[QuoteRate]", _
                              "TM1.[QuoteUnit]", _
                              "TM1.[QuoteExt]", _
                              "TM1.[QuoteExtValue]", _
                              "TM1.[QuoteSubbie]", _
                              "TM1.[QuoteERW]", _
                              "TM1.[QuoteLabour]", _
                              "TM1.[QuoteSectionID]", _
                              "TM1.[QuoteGroup]"}

  ''' <summary>
  ''' Sets the default order to QuoteSectionID then QuoteOrder, both ascending. Open recomputes the
  ''' order strings, so edits to Order made before Open take effect.
  ''' </summary>
  Public Sub New()
    Init_order_Aquotes()
    Me.orderString = GetOrderString(Me.Order, True)
    Me.reverseOrderString = GetOrderString(Me.Order, False)
  End Sub
  Private Sub init_reader()
    Me.Initialize()
    Me.orderString = GetOrderString(Me.Order, True)
    Me.reverseOrderString = GetOrderString(Me.Order, False)
    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), _
      "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    m_Closed = True
  End Sub
  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      ' Clearing the flag keeps Initialize from overwriting a transaction the caller supplied.
      m_TransactionFromSlot = False
    End Set
  End Property

  Private dsDefault As Deklarit.Data.DataStore

  Private connDefault As Deklarit.Data.ReadWriteConnection

  Private cmaQuotesSelect3 As Deklarit.Data.ReadWriteCommand
  Private aQuotesSelect3 As System.Data.IDataReader
  Public Function Open(ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long) As IDataReader
    ' Reusing the object releases the previous reader, connection and store before new ones are
    ' made.
    If (Not dsDefault Is Nothing AndAlso Not m_Disposed) Then Me.Dispose()
    connDefault = Nothing
    aQuotesSelect3 = Nothing
    Init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

    scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteOrder], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteSectionID], TM1.[QuoteGroup], TM1.[JobSectionID] FROM [aQuotes] TM1"
    sWhereString = ""
    ' A zero argument means no filter. A clause gets a leading "and" only when sWhereString
    ' already holds text. For example, job 5, group 0 and section 7 give the JobSectionID clause,
    ' then "and" and the QuoteSectionID clause, with each number as StringUtil.Str renders it.
    If (lngJobSectionID <> 0) Then _
        If String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then _
            sWhereString = sWhereString & " and (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(lngJobSectionID, 12, 0) & ")" _
        Else _
            sWhereString = sWhereString & " (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(lngJobSectionID, 12, 0) & ")"
    ' lngGroup is Decimal and is rendered with Str arguments 11, 2, not the 12, 0 used for the
    ' Long IDs.
    If (lngGroup <> 0) Then _
        If String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then _
            sWhereString = sWhereString & " and (TM1.[QuoteGroup] = " & Deklarit.Utils.StringUtil.Str(lngGroup, 11, 2) & ")" _
        Else _
            sWhereString = sWhereString & " (TM1.[QuoteGroup] = " & Deklarit.Utils.StringUtil.Str(lngGroup, 11, 2) & ")"
    If (lngSectionID <> 0) Then _
        If String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then _
            sWhereString = sWhereString & " and (TM1.[QuoteSectionID] = " & Deklarit.Utils.StringUtil.Str(lngSectionID, 12, 0) & ")" _
        Else _
            sWhereString = sWhereString & " (TM1.[QuoteSectionID] = " & Deklarit.Utils.StringUtil.Str(lngSectionID, 12, 0) & ")"
    ' WHERE is added only when at least one filter was non-zero.
    If String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then _
      scmdbuf = scmdbuf & " WHERE " & sWhereString

    If String.Compare(Me.orderString.TrimEnd(" "), "".TrimEnd(" "), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then _
      scmdbuf = scmdbuf & Me.orderString
    cmaQuotesSelect3 = connDefault.GetCommand(scmdbuf, False)
    ' Adds MapNullToEmptyString to the flags already set on the command's ErrorMask.
    cmaQuotesSelect3.ErrorMask = cmaQuotesSelect3.ErrorMask Or Deklarit.Data.ErrorMask.MapNullToEmptyString
    ' With no transaction, the configured ReaderCommandBehavior applies. Inside a transaction,
    ' CommandBehavior.Default is used.
    aQuotesSelect3 = cmaQuotesSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
    ' The caller reads from this reader, but this object closes it in Dispose.
    Return aQuotesSelect3
  End Function

#Region " IDisposable Support "

  Public Sub Dispose() Implements IDisposable.Dispose
    ' m_Disposed is set before anything is closed, so a second call does nothing. The nested
    ' Finally blocks make the connection close and the store disposal run even if closing the
    ' reader throws.
    If (Not m_Disposed) Then
      m_Disposed = True
      Try
        If (Not aQuotesSelect3 Is Nothing) Then aQuotesSelect3.Close()
      Finally
        Try
          If (Not connDefault Is Nothing) Then connDefault.Close()
        Finally
          Me.Cleanup()
        End Try
      End Try
    End If
  End Sub

#End Region

  Public Sub Close()
    Me.Dispose()
  End Sub

  Public Property Order() As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' Entries whose direction matches AscendingOrder are emitted plain and the rest get DESC, so
  ''' passing False flips every direction. For the default order with True the result is " ORDER BY
  ''' TM1.[QuoteSectionID],  TM1.[QuoteOrder]". An empty list returns "".
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    Dim sResult As String = ""
    Dim sSep As String = ""
    Dim ordAttr As OrderAttribute
    If ListOrder.Count > 0 Then _
      sSep = " ORDER BY "

    For Each ordAttr In ListOrder
      If ordAttr.OrderAttributeAscending = AscendingOrder Then _
        sResult = sResult & sSep & " " & ordAttr.OrderAttributeString _
      Else _
        sResult = sResult & sSep & " " & ordAttr.OrderAttributeString & " DESC"
      sSep = ", "
    Next

    Return sResult
  End Function

  Private Sub Init_order_Aquotes()
    Order = New ArrayList()
    Order.Add(New OrderAttribute(Attribute.QuoteSectionID, True))
    Order.Add(New OrderAttribute(Attribute.QuoteOrder, True))
  End Sub

  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
  End Function

  Protected Sub Cleanup()
    If (Not dsDefault Is Nothing) Then dsDefault.Dispose()
  End Sub

  Private Sub Initialize()
    Me.m_Disposed = False
    Me.m_Closed = False
    Me.scmdbuf = ""
    Me.sWhereString = ""

    ' A slot-sourced transaction is re-read on each Open, while an explicitly set one is kept.
    ' Assigning through the property clears the flag, so it is set again afterwards.
    If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
      m_TransactionFromSlot = True
    End If
  End Sub

  Public Class OrderAttribute
    Public OrderAttributeName As Attribute
    Public OrderAttributeAscending As Boolean
    Public OrderAttributeString As String
    Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
      Me.OrderAttributeName = orderAttributeName
      Me.OrderAttributeAscending = orderAttributeAscending
      ' The column text is copied here, so a later change to OrderAttributeName does not update
      ' it.
      Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
    Public Sub New(ByVal orderAttributeName As Attribute)
      Me.OrderAttributeName = orderAttributeName
      ' With no direction given, the attribute sorts ascending.
      Me.OrderAttributeAscending = True
      Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
    End Sub
  End Class

End Class
