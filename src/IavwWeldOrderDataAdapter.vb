''' <summary>
''' Declares how avwWeldOrderDataSet is filled, completely with Fill or in pages with FillPage using
''' startRow and maxRows, into the typed set or a plain DataSet. GetRecordCount and the criteria
''' overloads take lngSpoolID and lngWeldID, both Long and so swappable without a compile error,
''' then a String strWeldNumber.
''' </summary>
Public Interface IavwWeldOrderDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldOrderDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSpoolID As Long, ByVal lngWeldID As Long, ByVal strWeldNumber As String) As Integer

	Function FillPage(ByVal dataSet As avwWeldOrderDataSet, ByVal lngSpoolID As Long, ByVal lngWeldID As Long, ByVal strWeldNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldOrderDataSet, ByVal lngSpoolID As Long, ByVal lngWeldID As Long, ByVal strWeldNumber As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldOrderTableAdapterExt.vb

#End Region

End Interface
