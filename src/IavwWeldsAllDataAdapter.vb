''' <summary>
''' Declares loading for avwWeldsAllDataSet through Fill and the paged FillPage, which takes
''' startRow and maxRows, each accepting the typed set or any DataSet. GetRecordCount shares the
''' Long lngSpoolID of the criteria overloads, so a pager can count first. A read-write Filter
''' string completes the contract.
''' </summary>
Public Interface IavwWeldsAllDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldsAllDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldsAllDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSpoolID As Long) As Integer

	Function FillPage(ByVal dataSet As avwWeldsAllDataSet, ByVal lngSpoolID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldsAllDataSet, ByVal lngSpoolID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldsAllTableAdapterExt.vb

#End Region

End Interface
