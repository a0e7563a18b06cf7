''' <summary>
''' Declares how avwVariationSummaryGetIDDataSet is filled, completely with Fill or in
''' startRow/maxRows pages with FillPage, for the typed set or any DataSet. GetRecordCount and the
''' criteria overloads take lngJobID and lngTypeID, both Long and so swappable without a compile
''' error, then an Integer lintVarNumber. Implementers also expose a read-write Filter string.
''' </summary>
Public Interface IavwVariationSummaryGetIDDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwVariationSummaryGetIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationSummaryGetIDDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer) As Integer

	Function FillPage(ByVal dataSet As avwVariationSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwVariationSummaryGetIDTableAdapterExt.vb

#End Region

End Interface
