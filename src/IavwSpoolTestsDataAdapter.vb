''' <summary>
''' Declares loading for avwSpoolTestsDataSet: Fill for all rows and FillPage for startRow/maxRows
''' pages, with typed and plain DataSet versions of each. GetRecordCount and the criteria overloads
''' take lngSpoolID then lngTestID, both Long, so a swapped pair still compiles. Implementers also
''' carry a read-write Filter string.
''' </summary>
Public Interface IavwSpoolTestsDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwSpoolTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwSpoolTestsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSpoolID As Long, ByVal lngTestID As Long) As Integer

	Function FillPage(ByVal dataSet As avwSpoolTestsDataSet, ByVal lngSpoolID As Long, ByVal lngTestID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwSpoolTestsDataSet, ByVal lngSpoolID As Long, ByVal lngTestID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwSpoolTestsTableAdapterExt.vb

#End Region

End Interface
