''' <summary>
''' Declares loading for avwVariationMaterialsDataSet through Fill and the paged FillPage, which
''' takes startRow and maxRows, in typed and plain DataSet forms. GetRecordCount and the criteria
''' overloads take intJobID, declared Long in every case, so a count and its pages are requested
''' with the same value.
''' </summary>
Public Interface IavwVariationMaterialsDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwVariationMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationMaterialsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal intJobID As Long) As Integer

	Function FillPage(ByVal dataSet As avwVariationMaterialsDataSet, ByVal intJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationMaterialsDataSet, ByVal intJobID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwVariationMaterialsTableAdapterExt.vb

#End Region

End Interface
