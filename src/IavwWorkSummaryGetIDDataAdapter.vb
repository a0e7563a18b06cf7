''' <summary>
''' Declares loading for avwWorkSummaryGetIDDataSet: Fill for all rows and FillPage for pages
''' bounded by startRow and maxRows, with typed and plain DataSet variants. GetRecordCount and the
''' criteria overloads take lngJobID then lngTypeID. Both are Long, so a reversed pair compiles
''' unnoticed. A read-write Filter string is part of the contract.
''' </summary>
Public Interface IavwWorkSummaryGetIDDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWorkSummaryGetIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWorkSummaryGetIDDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobID As Long, ByVal lngTypeID As Long) As Integer

	Function FillPage(ByVal dataSet As avwWorkSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWorkSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWorkSummaryGetIDTableAdapterExt.vb

#End Region

End Interface
