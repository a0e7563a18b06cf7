''' <summary>
''' Declares loading for avwTraceabilityDataSet: Fill for everything and FillPage for pages bounded
''' by startRow and maxRows, each also accepting a plain DataSet. GetRecordCount takes the same Long
''' lngJobID as the criteria overloads, so a caller can count rows before paging. A read-write
''' Filter string is part of the contract.
''' </summary>
Public Interface IavwTraceabilityDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwTraceabilityDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwTraceabilityDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobID As Long) As Integer

	Function FillPage(ByVal dataSet As avwTraceabilityDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwTraceabilityDataSet, ByVal lngJobID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwTraceabilityTableAdapterExt.vb

#End Region

End Interface
