''' <summary>
''' Declares how avwSpoolsDataSet gets loaded, wholly via Fill or paged via FillPage with startRow
''' and maxRows, for the typed set or any DataSet. GetRecordCount and the criteria overloads share a
''' Long lngJobID followed by two Strings, strNumber and strDrawing, which compile in either order.
''' A read-write Filter string is part of the contract.
''' </summary>
Public Interface IavwSpoolsDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwSpoolsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwSpoolsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String) As Integer

	Function FillPage(ByVal dataSet As avwSpoolsDataSet, ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwSpoolsDataSet, ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwSpoolsTableAdapterExt.vb

#End Region

End Interface
