Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Configuration
Imports Deklarit.Data
Imports Microsoft.VisualBasic
Imports Deklarit

''' <summary>
''' Reads rows of aVariationMaterials ordered by VariationMaterialID, and deletes them by JobID,
''' using the current transaction when one is available.
''' </summary>
Public Class aVariationMaterialsDataReader
    Implements IDisposable 

    Public Sub New()
        ' nothing to do. The code for initialization done in 'Open()' method 
    End Sub

    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        ' Initialize runs before the data store is created because it takes the transaction from the thread's named data slot
        ' when none was set. GetReadWriteConnection below then joins that transaction.
        Initialize()
        'Create the application data sources
        dsDefault = new DataStore(new SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = false
        ' m_Closed is true here, so DeleteByJobID, which opens no reader, leaves Dispose with no
        ' reader to close. The Open methods set it back to false.
        m_Closed = true
    End Sub

    ' current transaction for this class 
    Private daCurrentTransaction As IDbTransaction = Nothing
    Private m_TransactionFromSlot As Boolean

    ' current transaction property, can be used to join more than one operation into one transaction 
    Public Property Transaction() As IDbTransaction
        Set(ByVal Value As IDbTransaction)
            ' Set this before Open or DeleteByJobID to make them part of that transaction.
            ' Initialize replaces it only while it is Nothing or was taken from the thread's slot.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
        Get
            Transaction = daCurrentTransaction
        End Get
    End Property

    ' used to store last used SQL string, could be used to debug SQL 
    Private scmdbuf As String

    ' used for Dispose functionality 
    Private m_Disposed As Boolean

    Private m_Closed As Boolean

    ' Database connections and commands used within this class 

    ' Database: default

    ' Source table: TM1
    Private dsDefault As DataStore
    ' Connection: connDefault
    Private connDefault As ReadWriteConnection
    ' View: aVariationMaterials

    ' Command: cmaVariationMaterialsSelect6
    Private cmaVariationMaterialsSelect6 As ReadWriteCommand
    Private aVariationMaterialsSelect6 As System.Data.IDataReader

    ' Command: cmaVariationMaterialsDelete2
    Private cmaVariationMaterialsDelete2 As ReadWriteCommand

    ''' <summary>
    ''' Each call rebuilds the data store and connection. The reader it returns stays open until
    ''' Close or Dispose is called on this object.
    ''' </summary>
    Public Function Open() As System.Data.IDataReader
        init_reader()
        m_Closed = false ' open reader
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' WITH (NOLOCK) lets rows that other transactions have not yet committed appear in the
        ' result.
        cmaVariationMaterialsSelect6 = connDefault.GetCommand("SELECT TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], TM1.[VariationMaterialDD], TM1.[VariationMaterialSupplierID], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID] FROM [aVariationMaterials] TM1 WITH (NOLOCK) ORDER BY TM1.[VariationMaterialID] ", False)
        
' With no transaction the configured reader behaviour applies. Inside a transaction
' CommandBehavior.Default is used, so closing the reader leaves the shared connection open for the
' other operations.
aVariationMaterialsSelect6 = cmaVariationMaterialsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aVariationMaterialsSelect6
    End Function

    Public Function OpenByVariationMaterialID(ByVal variationMaterialID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = false ' open reader
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmaVariationMaterialsSelect6 = connDefault.GetCommand("SELECT TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], TM1.[VariationMaterialDD], TM1.[VariationMaterialSupplierID], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID] FROM [aVariationMaterials] TM1 WITH (NOLOCK) WHERE TM1.[VariationMaterialID] = @VariationMaterialID ORDER BY TM1.[VariationMaterialID] ", False)
        
	    ' The parameter is added only when the command has none, so it is never added twice. Index
	    ' 0 below always refers to that single parameter.
	    If cmaVariationMaterialsSelect6.IDbCommand.Parameters.Count = 0 Then
		    cmaVariationMaterialsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialID", DbType.Int64))
        End If
        cmaVariationMaterialsSelect6.SetParameter(0, variationMaterialID)


aVariationMaterialsSelect6 = cmaVariationMaterialsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aVariationMaterialsSelect6
    End Function

    Public Function OpenByJobID(ByVal jobID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = false ' open reader
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        cmaVariationMaterialsSelect6 = connDefault.GetCommand("SELECT TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], TM1.[VariationMaterialDD], TM1.[VariationMaterialSupplierID], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID] FROM [aVariationMaterials] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[VariationMaterialID] ", False)
        
	    If cmaVariationMaterialsSelect6.IDbCommand.Parameters.Count = 0 Then
		    cmaVariationMaterialsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaVariationMaterialsSelect6.SetParameter(0, jobID)


aVariationMaterialsSelect6 = cmaVariationMaterialsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aVariationMaterialsSelect6
    End Function

    ' In case of this class being read-write, the following methods were generated in class 'Delete'
    Public Function DeleteByJobID(ByVal jobID As Long) As Integer
        init_reader()
        Dim r As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaVariationMaterialsDelete2 = connDefault.GetCommand("DELETE FROM [aVariationMaterials]  WHERE [JobID] = @JobID", False)
        
	    If cmaVariationMaterialsDelete2.IDbCommand.Parameters.Count = 0 Then
		    cmaVariationMaterialsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaVariationMaterialsDelete2.SetParameter(0, jobID)

        r = cmaVariationMaterialsDelete2.ExecuteStmt

        Return r
    End Function

    ' Dispose method.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' A second Dispose or Close call does nothing, because m_Disposed is already true.
        if not m_Disposed then
        ' in case the class has already been disposed, avoid repeating the same code
            m_Disposed = true

	        Try 
                ' close all not disposed readers
		        if not m_Closed AndAlso not aVariationMaterialsSelect6 Is Nothing then 
                    ' at least one reader has not been disposed
                    m_Closed = true
                    aVariationMaterialsSelect6.Close()
		        End If
	        Finally
		        ' The nested Finally blocks make Cleanup run even when closing the reader or the
		        ' connection throws.
		        Try
                    ' dispose all not disposed read-write connections
		            If Not connDefault Is Nothing Then connDefault.Close()
                Finally
		            ' dispose all sources
                    Cleanup()
		        End Try
	        End Try
        End If
    End Sub

    Public Sub Close()
        ' the same as Dispose()
        Dispose()
    End Sub

    ' Dispose the data sources
    Protected Sub Cleanup()
		' dispose all sources
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    ' Initialize the class
    Private Sub Initialize()
        m_Disposed = false
		m_Closed = false
        ' reset the last statement
        scmdbuf = ""
        ' reset the transaction to an external value
        if Transaction is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
