''' <summary>
''' Declares how avwQuoteSummaryDataSet is filled: fully with Fill, or by page with FillPage taking
''' startRow and maxRows, into the typed set or a plain DataSet. GetRecordCount takes the same Long
''' lngSectionJobID as the criteria overloads, so the count and the pages use one argument.
''' </summary>
Public Interface IavwQuoteSummaryDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwQuoteSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteSummaryDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSectionJobID As Long) As Integer

	Function FillPage(ByVal dataSet As avwQuoteSummaryDataSet, ByVal lngSectionJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteSummaryDataSet, ByVal lngSectionJobID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwQuoteSummaryTableAdapterExt.vb

#End Region

End Interface
