''' <summary>
''' Reads rows of the aQuoteTemplates table, ordered by QuoteTemplateID, as a forward-only
''' IDataReader: either every row or only the row matching one ID. Each open first runs init_reader,
''' which tears down any earlier store and reader and builds a fresh DataStore. Unless a transaction
''' was assigned through the Transaction property, the transaction is picked up from the thread's
''' named data slot. The caller reads the returned reader and then calls Close or Dispose, which
''' closes the reader, then the connection, then the store. Each instance holds one reader at a
''' time.
''' </summary>
Public Class aQuoteTemplatesDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread slot rather than the setter, so Initialize
	''' may refresh it on every open.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed, m_Closed As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaQuoteTemplatesSelect5 As Deklarit.Data.ReadWriteCommand
	Private aQuoteTemplatesSelect5 As System.Data.IDataReader

	Public Sub New()
	End Sub

	Private Sub init_reader()
		' An open reader and connection from an earlier call are closed here before the store is
		' replaced.
		If Not (dsDefault Is Nothing) Then Dispose()
		Initialize()

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Clearing the flag stops Initialize from overwriting an explicitly assigned
			' transaction with the thread-slot value.
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaQuoteTemplatesSelect5 = connDefault.GetCommand("SELECT TM1.[QuoteTemplateID], TM1.[QuoteTemplateDescription], TM1.[QuoteTemplateOperation], TM1.[QuoteTemplateRate], TM1.[QuoteTemplateUnit], TM1.[QuoteTemplateExt], TM1.[QuoteTemplateExtValue], TM1.[QuoteTemplateSubbie], TM1.[QuoteTemplateERW], TM1.[QuoteTemplateLabour], TM1.[QuoteTemplateGroup], TM1.[QuoteTemplateOrder], TM1.[QuoteTemplateSectionID] FROM [aQuoteTemplates] TM1 WITH (NOLOCK) ORDER BY TM1.[QuoteTemplateID] ", False)

		' Without a transaction the configured reader behavior is used; inside a transaction
		' CommandBehavior.Default is used instead.
		aQuoteTemplatesSelect5 = cmaQuoteTemplatesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aQuoteTemplatesSelect5
	End Function

	Public Function OpenByQuoteTemplateID(ByVal quoteTemplateID As Long) As System.Data.IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaQuoteTemplatesSelect5 = connDefault.GetCommand("SELECT TM1.[QuoteTemplateID], TM1.[QuoteTemplateDescription], TM1.[QuoteTemplateOperation], TM1.[QuoteTemplateRate], TM1.[QuoteTemplateUnit], TM1.[QuoteTemplateExt], TM1.[QuoteTemplateExtValue], TM1.[QuoteTemplateSubbie], TM1.[QuoteTemplateERW], TM1.[QuoteTemplateLabour], TM1.[QuoteTemplateGroup], TM1.[QuoteTemplateOrder], TM1.[QuoteTemplateSectionID] FROM [aQuoteTemplates] TM1 WITH (NOLOCK) WHERE TM1.[QuoteTemplateID] = @QuoteTemplateID ORDER BY TM1.[QuoteTemplateID] ", False)
		' The parameter is added only if the command has none, so a command that already carries
		' it does not get a second one; SetParameter(0) then fills in the ID.
		If cmaQuoteTemplatesSelect5.IDbCommand.Parameters.Count = 0 Then cmaQuoteTemplatesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateID", DbType.Int64))
		cmaQuoteTemplatesSelect5.SetParameter(0, quoteTemplateID)

		aQuoteTemplatesSelect5 = cmaQuoteTemplatesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aQuoteTemplatesSelect5
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag makes repeated Close or Dispose calls harmless; the nested Finally blocks still
		' close the connection and dispose the store if closing the reader throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not (m_Closed) AndAlso (Not (aQuoteTemplatesSelect5 Is Nothing)) Then
					m_Closed = True
					aQuoteTemplatesSelect5.Close()
				End If
			Finally
				Try
					If Not (connDefault Is Nothing) Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Dispose()
	End Sub

	Protected Sub Cleanup()
		If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""

		' Set a default transaction
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' Assigning through the property resets m_TransactionFromSlot to False, which is why
			' the next line sets it back to True; an empty slot leaves Transaction as Nothing.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub

End Class
