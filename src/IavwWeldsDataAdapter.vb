''' <summary>
''' Declares how avwWeldsDataSet is filled, wholly with Fill or page by page with FillPage taking
''' startRow and maxRows, for typed or plain DataSet targets. GetRecordCount and the criteria
''' overloads take lngSpoolID, declared Integer here rather than Long, and blnIsActive. Implementers
''' also carry a read-write Filter string.
''' </summary>
Public Interface IavwWeldsDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean) As Integer

	Function FillPage(ByVal dataSet As avwWeldsDataSet, ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldsDataSet, ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldsTableAdapterExt.vb

#End Region

End Interface
