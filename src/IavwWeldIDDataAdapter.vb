''' <summary>
''' Declares how avwWeldIDDataSet gets loaded, wholly through Fill or page by page through FillPage
''' with startRow and maxRows, for typed or plain DataSet targets. GetRecordCount and the criteria
''' overloads take a Long lngSpoolID followed by a String strWeldNumber, in that order. Implementers
''' also carry a read-write Filter string.
''' </summary>
Public Interface IavwWeldIDDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldIDDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSpoolID As Long, ByVal strWeldNumber As String) As Integer

	Function FillPage(ByVal dataSet As avwWeldIDDataSet, ByVal lngSpoolID As Long, ByVal strWeldNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldIDDataSet, ByVal lngSpoolID As Long, ByVal strWeldNumber As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldIDTableAdapterExt.vb

#End Region

End Interface
