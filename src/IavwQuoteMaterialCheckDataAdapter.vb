''' <summary>
''' Declares loading for avwQuoteMaterialCheckDataSet: Fill for all rows and FillPage for a
''' startRow/maxRows page, each also accepting a plain DataSet. GetRecordCount and the criteria
''' overloads take lngJobSectionID then lngPartID. Both are Long, so reversing them still compiles,
''' and the two lists must be kept in the same order.
''' </summary>
Public Interface IavwQuoteMaterialCheckDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwQuoteMaterialCheckDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteMaterialCheckDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobSectionID As Long, ByVal lngPartID As Long) As Integer

	Function FillPage(ByVal dataSet As avwQuoteMaterialCheckDataSet, ByVal lngJobSectionID As Long, ByVal lngPartID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteMaterialCheckDataSet, ByVal lngJobSectionID As Long, ByVal lngPartID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwQuoteMaterialCheckTableAdapterExt.vb

#End Region

End Interface
