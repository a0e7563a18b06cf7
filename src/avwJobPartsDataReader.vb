' Builds and runs a SELECT over aJobParts joined to aParts, filtered by optional job and part IDs
' and sorted by the caller's list of OrderAttribute entries, and hands back the live IDataReader.
' The constructor starts with an empty order list, and each Open rebuilds the order text from
' Order. Each Open first releases any reader, connection and DataStore left from an earlier Open.
' It then takes either an explicitly set transaction or the one in the thread's named slot,
' assembles the SQL text and executes it. The caller must Close or Dispose so that the reader, the
' connection and the DataStore are released.
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports System.Configuration

Public Class avwJobPartsDataReader
   Implements IDisposable

   Private daCurrentTransaction               As IDbTransaction ' Current transaction context
   ''' <summary>
   ''' True when the current transaction was read from the thread slot, so Initialize re-reads the
   ''' slot on the next Open; assigning Transaction directly clears it, and that transaction is then
   ''' kept.
   ''' </summary>
   Private m_TransactionFromSlot              As Boolean

   Private filterCondition                    As String
   Private filterString                       As String
   Private filterStringCond                   As String
   Private orderString                        As String
   Private reverseOrderString                 As String

   Private orderArray                         As ArrayList

   Private scmdbuf                            As String
   Private sWhereString                       As String

   Private m_Disposed                         As Boolean
   Private m_Closed                           As Boolean

   ' Standard data access objects
   Private dsDefault                          As Deklarit.Data.DataStore
   Private connDefault                        As Deklarit.Data.ReadWriteConnection
   Private cmaJobPartsSelect3                 As Deklarit.Data.ReadWriteCommand
   Private aJobPartsSelect3                   As System.Data.IDataReader

   ''' <summary>
   ''' Indexed by the numeric value of the Attribute enum, so the entries must stay in the same
   ''' order as the enum; for example Attribute.PartName (2) maps to "T2.[PartName]".
   ''' </summary>
   Private Shared attributeNames() As String = _
            {"TM1.[JobPartID]" _
            , "T2.[PartNumber]" _
            , "T2.[PartName]" _
            , "T2.[PartDescription]" _
            , "TM1.[JobPartLength]" _
            , "TM1.[JobPartWeld1]" _
            , "TM1.[JobPartWeld2]" _
            , "TM1.[JobPartWeld3]" _
            , "TM1.[JobPartWeld4]" _
            , "TM1.[JobPartWeld5]" _
            , "TM1.[JobPartHeatCertificate]" _
            , "TM1.[JobPartBatchNumber]" _
            }

#Region "Construction and initialization"

   Public Sub New()
      MyClass.Init_order_Ajobparts
      ' The order list is empty at this point, so both strings come out empty; Open recomputes
      ' them from whatever Order holds by then.
      orderString = GetOrderString(MyClass.Order, True)
      reverseOrderString = GetOrderString(MyClass.Order, False)
   End Sub

   Private Sub init_reader()
      ' Lets the same instance be opened again: the previous reader, connection and DataStore are
      ' released before new ones are created.
      If dsDefault IsNot Nothing AndAlso Not m_Disposed Then Dispose()
      Initialize()
      orderString = GetOrderString(MyClass.Order, True)
      reverseOrderString = GetOrderString(MyClass.Order, False)

      ' A new DataStore is created on every Open, and Dispose releases it through Cleanup.
      dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

      m_Disposed = False
      m_Closed = True

   End Sub

#End Region

   Public Property Transaction() As System.Data.IDbTransaction
      Get
         Return daCurrentTransaction
      End Get
      Set(ByVal Value As System.Data.IDbTransaction)
         daCurrentTransaction = Value
         m_TransactionFromSlot = False
      End Set
   End Property

#Region "SELECT operation"

   Public Function Open( _
                  ByVal lngJobID As System.Int64  _
   , ByVal lngPartID As System.Int64  _
   ) As System.Data.IDataReader

      init_reader()

      m_Closed = False
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      scmdbuf = "SELECT TM1.[JobPartID], T2.[PartNumber], T2.[PartName], T2.[PartDescription], TM1.[JobPartLength], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartHeatCertificate], TM1.[JobPartBatchNumber], TM1.[PartID], TM1.[JobID] FROM ([aJobParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])"

      ' A zero ID means "no filter" for that column. With lngJobID = 5 and lngPartID = 7, the
      ' first branch adds " (TM1.[JobID] = …)", and the second adds " and (TM1.[PartID] = …)"
      ' because sWhereString is no longer blank.
      sWhereString = ""
      If lngJobID <> 0 Then
         If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
             sWhereString = sWhereString & _
               " and (TM1.[JobID] = " & Deklarit.Utils.StringUtil.[Str](lngJobID, 12, 0) & ")"
         Else
             sWhereString = sWhereString & _
               " (TM1.[JobID] = " & Deklarit.Utils.StringUtil.[Str](lngJobID, 12, 0) & ")"
         End If
      End If
      If lngPartID <> 0 Then
         If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
             sWhereString = sWhereString & _
               " and (TM1.[PartID] = " & Deklarit.Utils.StringUtil.[Str](lngPartID, 12, 0) & ")"
         Else
             sWhereString = sWhereString & _
               " (TM1.[PartID] = " & Deklarit.Utils.StringUtil.[Str](lngPartID, 12, 0) & ")"
         End If
      End If
      ' WHERE is appended only when at least one ID was non-zero; with both IDs zero every joined
      ' row is returned.
      If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then scmdbuf = scmdbuf & " WHERE " & sWhereString

      ' orderString already starts with " ORDER BY ", so it is appended with no separator.
      If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then scmdbuf = scmdbuf & orderString
      cmaJobPartsSelect3 = connDefault.GetCommand(scmdbuf, False)
      cmaJobPartsSelect3.ErrorMask = cmaJobPartsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.[NoMatchingRows]
      ' Without a transaction, the configured reader behavior is used; inside a transaction,
      ' CommandBehavior.Default is passed instead.
      aJobPartsSelect3 = cmaJobPartsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
      Return aJobPartsSelect3
   End Function

#End Region

#Region "Closing/dispose"

   Public Sub Dispose() Implements IDisposable.Dispose
      ' m_Disposed is set before any release, so a second Dispose or Close does nothing.
      If Not (m_Disposed) Then
         m_Disposed = True
         Try
            ' The nested Try/Finally blocks still close the connection and dispose the DataStore
            ' if closing the reader throws.
            If aJobPartsSelect3 IsNot Nothing Then aJobPartsSelect3.Close()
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

#End Region

#Region "Ordering"

   ''' <summary>
   ''' Changes take effect on the next Open, because the order strings are only rebuilt in
   ''' init_reader.
   ''' </summary>
   Public Property [Order]() As ArrayList
      Get
         Return orderArray
      End Get
      Set(ByVal Value As ArrayList)
         orderArray = Value
      End Set
   End Property

   Public Class OrderAttribute
      Public OrderAttributeName                  As Attribute
      Public OrderAttributeAscending             As Boolean
      Public OrderAttributeString                As String

      Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
         OrderAttributeName = attributeName
         OrderAttributeAscending = ascending
         ' The SQL column expression is resolved once, here, through the shared attributeNames
         ' table.
         OrderAttributeString = attributeNames(OrderAttributeName)
      End Sub

      Public Sub New(ByVal attributeName As Attribute)
         OrderAttributeName = attributeName
         OrderAttributeAscending = True
         OrderAttributeString = attributeNames(OrderAttributeName)
      End Sub
   End Class

   Public Enum Attribute
      JobPartID = 0
      PartNumber = 1
      PartName = 2
      PartDescription = 3
      JobPartLength = 4
      JobPartWeld1 = 5
      JobPartWeld2 = 6
      JobPartWeld3 = 7
      JobPartWeld4 = 8
      JobPartWeld5 = 9
      JobPartHeatCertificate = 10
      JobPartBatchNumber = 11
   End Enum

   ''' <summary>
   ''' ListOrder must not be Nothing, because Count is read at once. For [PartName ascending,
   ''' JobPartLength descending] with AscendingOrder True, the result is " ORDER BY  T2.[PartName],
   ''' TM1.[JobPartLength] DESC"; with False, every direction flips. An empty list gives "".
   ''' </summary>
   Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
      Dim sOrderString As String = ""
      Dim sOrderSeparator As String = ""
      If ListOrder.Count > 0 Then sOrderSeparator = " ORDER BY "
      For Each oOrderAttribute As OrderAttribute In ListOrder
         If oOrderAttribute.OrderAttributeAscending = AscendingOrder Then
             sOrderString = sOrderString & sOrderSeparator & " " & oOrderAttribute.OrderAttributeString
         Else
             sOrderString = sOrderString & sOrderSeparator & " " & oOrderAttribute.OrderAttributeString & " DESC"
         End If
         ' Only the first entry gets the ORDER BY prefix; every later entry gets a comma.
         sOrderSeparator = ", "
      Next
      Return sOrderString
   End Function

#End Region

#Region "ORDER variables"

   Private Sub Init_order_Ajobparts()
      MyClass.Order = New ArrayList
   End Sub

#End Region

   Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
      ' Returns the qualified column expression, for example "TM1.[JobPartLength]" for
      ' Attribute.JobPartLength.
      Return attributeNames(attribute)
   End Function

   ' Clean up data access objects
   Protected Sub Cleanup()
      ' Only the DataStore is released here; Dispose closes the reader and the connection before
      ' calling this.
      If dsDefault IsNot Nothing Then dsDefault.Dispose()
   End Sub

   Private Sub Initialize()
      m_Disposed = False
      m_Closed = False

      ' Clears the SQL text left from an earlier Open, because Open builds the statement from
      ' scratch each time.
      scmdbuf = ""
      sWhereString = ""

      If Transaction Is Nothing OrElse m_TransactionFromSlot Then
         ' With no explicit transaction, the one stored in the thread's named slot is picked up,
         ' afresh on each Open; one set before Open takes precedence.
         Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
         m_TransactionFromSlot = True
      End If

   End Sub

End Class
