''' <summary>
''' Declares how avwVariationDataSet gets loaded, wholly through Fill or page by page through
''' FillPage with startRow and maxRows, into the typed set or a plain DataSet. GetRecordCount shares
''' the Long lngJobID of the criteria overloads, so a count and its pages use the same argument.
''' </summary>
Public Interface IavwVariationDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwVariationDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobID As Long) As Integer

	Function FillPage(ByVal dataSet As avwVariationDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationDataSet, ByVal lngJobID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwVariationTableAdapterExt.vb

#End Region

End Interface
