Option Explicit On 


Imports System.Data
Imports Deklarit.Data
Imports Deklarit.Exception

''' <summary>
''' Reads and deletes aVariations rows. Each Open or Delete call builds a fresh DataStore and
''' connection, so call Dispose or Close once you are done with the returned reader.
''' </summary>
Public Class aVariationsDataReader
	Implements IDisposable

	#Region "private members"
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection

	Private cmaVariationsSelect8 As ReadWriteCommand
	Private aVariationsSelect8 As IDataReader

	Private cmaVariationsDelete2 As ReadWriteCommand
	Private cmaVariationsDelete3 As ReadWriteCommand
	Private cmaVariationsDelete4 As ReadWriteCommand

	#End Region

	#Region "constructors"

	Public Sub New()
	End Sub
	
	private Sub init_reader()		
		If Not (Me.dsDefault Is Nothing) Then Dispose()
		Initialize()

		' The DataStore is given the same slot name that Initialize reads, so it can share a
		' transaction stored on the current thread.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = false
		' This stays true until an Open method opens a reader. Delete calls leave it true, so
		' Dispose does not try to close a reader that was never opened.
		m_Closed = true
	End Sub
	
	#End Region

	#Region "public methods"

	''' <summary>
	''' Gets or sets the transaction used when reading data from the database.
	''' </summary>
	''' <param name="value">
	''' Transaction object to work with when reading data from the database.
	''' </param>
	Public Property Transaction() As IDbTransaction
		Get 
			' An explicit value wins. If none is set, Initialize takes the transaction from
			' the thread slot, and takes it again from the slot on each later call.
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			' Set this before calling an Open or Delete method, because the connection is
			' obtained from it during that call.
			Me.daCurrentTransaction = value
			m_TransactionFromSlot = False
		End Set
	End Property
	
	''' <summary>
	''' Opens the data reader. Retrieves all rows from table.
	''' </summary>
	''' <returns>
	''' Returns IDataReader object, that iterates over all records in the table.
	''' </returns>
	Public Function Open() As IDataReader

		init_reader()

		m_Closed = false
		' With a transaction, the connection is the one that transaction holds.
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' NOLOCK reads without shared locks, so rows from uncommitted transactions can appear.
		cmaVariationsSelect8 = connDefault.GetCommand("SELECT " & _
                   "TM1.[VariationID], " & _
                   "TM1.[VariationNumber], " & _
                   "TM1.[VariationDate], " & _
                   "TM1.[VariationDescription], " & _
                   "TM1.[VariationQuantity], " & _
                   "TM1.[VariationName], " & _
                   "TM1.[ChargeTypeID], " & _
                   "TM1.[JobID] " & _
               	"FROM [aVariations] TM1 WITH (NOLOCK) " & _
                   "ORDER BY " & _
                   "TM1.[VariationID] " _
               , false)

		' Configuration.ReaderCommandBehavior applies only when there is no transaction.
		' Default behaviour leaves the connection open when the reader closes, so the
		' transaction can keep using it.
		aVariationsSelect8 = cmaVariationsSelect8.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		' This object still owns the reader and closes it in Dispose. Do not use the reader
		' after Dispose.
		Return aVariationsSelect8

	End Function 'Open

	''' <summary>
	''' Opens the data reader. 
	''' Parameters are used to retrieve values by which table rows will be filtered.
	''' </summary>
	''' <returns>
	''' Returns IDataReader object, that iterates over all records in the table, that match the specified criteria.
	''' </returns>
	Public Function OpenByVariationID(ByVal variationID As Long) As IDataReader

		init_reader()

		m_Closed = false
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		cmaVariationsSelect8 = connDefault.GetCommand("SELECT " & _
                   "TM1.[VariationID], " & _
                   "TM1.[VariationNumber], " & _
                   "TM1.[VariationDate], " & _
                   "TM1.[VariationDescription], " & _
                   "TM1.[VariationQuantity], " & _
                   "TM1.[VariationName], " & _
                   "TM1.[ChargeTypeID], " & _
                   "TM1.[JobID] " & _
               	"FROM [aVariations] TM1 WITH (NOLOCK) " & _
                   "WHERE TM1.[VariationID] = @VariationID " & _
                   "ORDER BY " & _
                   "TM1.[VariationID] " _
               , false)

		' The parameter is added only when the command has none, so a reused command does not
		' get a duplicate. The value is then always set at index 0.
		If cmaVariationsSelect8.IDbCommand.Parameters.Count = 0 Then cmaVariationsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationID", DbType.Int64))
		cmaVariationsSelect8.SetParameter(0, variationID)

		aVariationsSelect8 = cmaVariationsSelect8.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aVariationsSelect8

	End Function 'OpenByVariationID

	''' <summary>
	''' Opens the data reader. 
	''' Parameters are used to retrieve values by which table rows will be filtered.
	''' </summary>
	''' <returns>
	''' Returns IDataReader object, that iterates over all records in the table, that match the specified criteria.
	''' </returns>
	Public Function OpenByVariationNumber(ByVal variationNumber As Integer) As IDataReader

		init_reader()

		m_Closed = false
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		cmaVariationsSelect8 = connDefault.GetCommand("SELECT " & _
                   "TM1.[VariationID], " & _
                   "TM1.[VariationNumber], " & _
                   "TM1.[VariationDate], " & _
                   "TM1.[VariationDescription], " & _
                   "TM1.[VariationQuantity], " & _
                   "TM1.[VariationName], " & _
                   "TM1.[ChargeTypeID], " & _
                   "TM1.[JobID] " & _
               	"FROM [aVariations] TM1 WITH (NOLOCK) " & _
                   "WHERE TM1.[VariationNumber] = @VariationNumber " & _
                   "ORDER BY " & _
                   "TM1.[VariationID] " _
               , false)

		' The number is matched as Int32, while the ID columns use Int64. Several rows may
		' share a number, and each one is returned in VariationID order.
		If cmaVariationsSelect8.IDbCommand.Parameters.Count = 0 Then cmaVariationsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationNumber", DbType.Int32))
		cmaVariationsSelect8.SetParameter(0, variationNumber)

		aVariationsSelect8 = cmaVariationsSelect8.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aVariationsSelect8

	End Function 'OpenByVariationNumber

	''' <summary>
	''' Opens the data reader. 
	''' Parameters are used to retrieve values by which table rows will be filtered.
	''' </summary>
	''' <returns>
	''' Returns IDataReader object, that iterates over all records in the table, that match the specified criteria.
	''' </returns>
	Public Function OpenByChargeTypeID(ByVal chargeTypeID As Long) As IDataReader

		init_reader()

		m_Closed = false
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		cmaVariationsSelect8 = connDefault.GetCommand("SELECT " & _
                   "TM1.[VariationID], " & _
                   "TM1.[VariationNumber], " & _
                   "TM1.[VariationDate], " & _
                   "TM1.[VariationDescription], " & _
                   "TM1.[VariationQuantity], " & _
                   "TM1.[VariationName], " & _
                   "TM1.[ChargeTypeID], " & _
                   "TM1.[JobID] " & _
               	"FROM [aVariations] TM1 WITH (NOLOCK) " & _
                   "WHERE TM1.[ChargeTypeID] = @ChargeTypeID " & _
                   "ORDER BY " & _
                   "TM1.[VariationID] " _
               , false)

		If cmaVariationsSelect8.IDbCommand.Parameters.Count = 0 Then cmaVariationsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		cmaVariationsSelect8.SetParameter(0, chargeTypeID)

		aVariationsSelect8 = cmaVariationsSelect8.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aVariationsSelect8

	End Function 'OpenByChargeTypeID

	''' <summary>
	''' Opens the data reader. 
	''' Parameters are used to retrieve values by which table rows will be filtered.
	''' </summary>
	''' <returns>
	''' Returns IDataReader object, that iterates over all records in the table, that match the specified criteria.
	''' </returns>
	Public Function OpenByJobID(ByVal jobID As Long) As IDataReader

		init_reader()

		m_Closed = false
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		cmaVariationsSelect8 = connDefault.GetCommand("SELECT " & _
                   "TM1.[VariationID], " & _
                   "TM1.[VariationNumber], " & _
                   "TM1.[VariationDate], " & _
                   "TM1.[VariationDescription], " & _
                   "TM1.[VariationQuantity], " & _
                   "TM1.[VariationName], " & _
                   "TM1.[ChargeTypeID], " & _
                   "TM1.[JobID] " & _
               	"FROM [aVariations] TM1 WITH (NOLOCK) " & _
                   "WHERE TM1.[JobID] = @JobID " & _
                   "ORDER BY " & _
                   "TM1.[VariationID] " _
               , false)

		If cmaVariationsSelect8.IDbCommand.Parameters.Count = 0 Then cmaVariationsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		cmaVariationsSelect8.SetParameter(0, jobID)

		aVariationsSelect8 = cmaVariationsSelect8.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aVariationsSelect8

	End Function 'OpenByJobID

	''' <summary>
	'''	Deletes data from table.
	''' </summary>
	Public Function DeleteByJobID(ByVal jobID As Long) As Integer
		
		' This does not mark a reader as open. Dispose then only closes the connection and
		' releases the DataStore.
		init_reader()

		Dim intRowCount As Integer = 0
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' Removes every row for the job, not only one. The return value is the count from
		' ExecuteStmt.
		cmaVariationsDelete2 = connDefault.GetCommand( _
               "DELETE " & _
               "FROM [aVariations] " & _
               " WHERE [JobID] = @JobID" _
           , false)

		If cmaVariationsDelete2.IDbCommand.Parameters.Count = 0 Then cmaVariationsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		cmaVariationsDelete2.SetParameter(0, jobID)
		intRowCount = cmaVariationsDelete2.ExecuteStmt()

		Return intRowCount
		
	End Function 'DeleteByJobID
	
	''' <summary>
	'''	Deletes data from table.
	''' </summary>
	Public Function DeleteByChargeTypeID(ByVal chargeTypeID As Long) As Integer
		
		init_reader()

		Dim intRowCount As Integer = 0
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' Removes every row with this charge type.
		cmaVariationsDelete3 = connDefault.GetCommand( _
               "DELETE " & _
               "FROM [aVariations] " & _
               " WHERE [ChargeTypeID] = @ChargeTypeID" _
           , false)

		If cmaVariationsDelete3.IDbCommand.Parameters.Count = 0 Then cmaVariationsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		cmaVariationsDelete3.SetParameter(0, chargeTypeID)
		intRowCount = cmaVariationsDelete3.ExecuteStmt()

		Return intRowCount
		
	End Function 'DeleteByChargeTypeID
	
	''' <summary>
	'''	Deletes data from table.
	''' </summary>
	Public Function DeleteByVariationNumber(ByVal variationNumber As Integer) As Integer
		
		init_reader()

		Dim intRowCount As Integer = 0
		connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' Removes every row with this number, which can be more than one variation.
		cmaVariationsDelete4 = connDefault.GetCommand( _
               "DELETE " & _
               "FROM [aVariations] " & _
               " WHERE [VariationNumber] = @VariationNumber" _
           , false)

		If cmaVariationsDelete4.IDbCommand.Parameters.Count = 0 Then cmaVariationsDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationNumber", DbType.Int32))
		cmaVariationsDelete4.SetParameter(0, variationNumber)
		intRowCount = cmaVariationsDelete4.ExecuteStmt()

		Return intRowCount
		
	End Function 'DeleteByVariationNumber
	
	''' <summary>
	'''	Dispose data adapter and Close reader.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If m_Disposed = False Then
			' This is set before any closing, so a second Dispose or Close does nothing.
			m_Disposed = True
			Try
				If Not m_Closed AndAlso Not (Me.aVariationsSelect8 Is Nothing) Then
					m_Closed = True
					aVariationsSelect8.Close()
				End If
				
			Finally
				' The nested Finally blocks run the connection close and Cleanup even if
				' closing the reader throws.
				Try
					If Not (connDefault Is Nothing) Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	'''	Close data reader.
	''' </summary>
	Public Sub Close()
		' Close and Dispose are the same. A later Open call works again because init_reader
		' clears m_Disposed.
		Dispose()
	End Sub
	
	''' <summary>
	'''	Cleanup - release resources.
	''' </summary>
	Protected Sub Cleanup()
		If Not (Me.dsDefault Is Nothing) Then Me.dsDefault.Dispose()
	End Sub

	#End Region
	
	#Region "private methods"

	''' <summary>
	''' Initialize member variables.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = false
		' init_reader sets m_Closed back to true right after this.
		m_Closed = false
		scmdbuf = ""
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' This uses the transaction stored in the thread's named data slot. It is read
			' only when no transaction was assigned, and it may be Nothing.
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub

	#End Region

End Class
