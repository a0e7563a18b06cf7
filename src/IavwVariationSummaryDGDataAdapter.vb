''' <summary>
''' Declares how avwVariationSummaryDGDataSet gets loaded, via Fill or via the paged FillPage, for
''' typed or plain DataSet targets. The criteria take lngJobID and intVariationNumber, both Integer
''' here. The criteria FillPage therefore has four Integers in a row, and mixing up the job, number,
''' startRow and maxRows positions still compiles.
''' </summary>
Public Interface IavwVariationSummaryDGDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwVariationSummaryDGDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationSummaryDGDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobID As Integer, ByVal intVariationNumber As Integer) As Integer

	Function FillPage(ByVal dataSet As avwVariationSummaryDGDataSet, ByVal lngJobID As Integer, ByVal intVariationNumber As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationSummaryDGDataSet, ByVal lngJobID As Integer, ByVal intVariationNumber As Integer) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwVariationSummaryDGTableAdapterExt.vb

#End Region

End Interface
