''' <summary>
''' Declares loading for avwPartsDataSet through Fill and the paged FillPage, which takes startRow
''' and maxRows, in typed and plain DataSet forms. The criteria overloads and GetRecordCount take a
''' String strPartNumber followed by a Long lngCategoryID. Because their types differ, passing them
''' in the wrong order fails to compile rather than filling silently.
''' </summary>
Public Interface IavwPartsDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwPartsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPartsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strPartNumber As String, ByVal lngCategoryID As Long) As Integer

	Function FillPage(ByVal dataSet As avwPartsDataSet, ByVal strPartNumber As String, ByVal lngCategoryID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPartsDataSet, ByVal strPartNumber As String, ByVal lngCategoryID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwPartsTableAdapterExt.vb

#End Region

End Interface
