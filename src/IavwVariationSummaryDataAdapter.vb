''' <summary>
''' Declares loading for avwVariationSummaryDataSet: Fill for all rows and FillPage with startRow
''' and maxRows for paging, each in typed and plain DataSet forms. GetRecordCount and the criteria
''' overloads take a Long lngJobID followed by an Integer intVariationNumber, so a caller can count
''' with the same pair before paging.
''' </summary>
Public Interface IavwVariationSummaryDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwVariationSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationSummaryDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobID As Long, ByVal intVariationNumber As Integer) As Integer

	Function FillPage(ByVal dataSet As avwVariationSummaryDataSet, ByVal lngJobID As Long, ByVal intVariationNumber As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationSummaryDataSet, ByVal lngJobID As Long, ByVal intVariationNumber As Integer) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwVariationSummaryTableAdapterExt.vb

#End Region

End Interface
