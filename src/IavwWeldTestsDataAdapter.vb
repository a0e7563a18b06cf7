''' <summary>
''' Declares loading for avwWeldTestsDataSet: Fill for all rows and FillPage for a startRow/maxRows
''' page, with typed and plain DataSet forms of each. GetRecordCount and the criteria overloads take
''' lngWeldID then lngTestID. Both are Long, so the compiler will not catch a reversed pair.
''' </summary>
Public Interface IavwWeldTestsDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldTestsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngWeldID As Long, ByVal lngTestID As Long) As Integer

	Function FillPage(ByVal dataSet As avwWeldTestsDataSet, ByVal lngWeldID As Long, ByVal lngTestID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldTestsDataSet, ByVal lngWeldID As Long, ByVal lngTestID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldTestsTableAdapterExt.vb

#End Region

End Interface
