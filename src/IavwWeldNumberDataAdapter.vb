''' <summary>
''' Declares loading for avwWeldNumberDataSet through Fill for all rows and FillPage for
''' startRow/maxRows pages, each in typed and plain DataSet versions. GetRecordCount and the
''' criteria overloads share lngSpoolID (Long), strWeldNumber (String) and blnIsActive (Boolean).
''' Keeping the three in one order across the lists lets a caller count and then page with identical
''' arguments.
''' </summary>
Public Interface IavwWeldNumberDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldNumberDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldNumberDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSpoolID As Long, ByVal strWeldNumber As String, ByVal blnIsActive As Boolean) As Integer

	Function FillPage(ByVal dataSet As avwWeldNumberDataSet, ByVal lngSpoolID As Long, ByVal strWeldNumber As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldNumberDataSet, ByVal lngSpoolID As Long, ByVal strWeldNumber As String, ByVal blnIsActive As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldNumberTableAdapterExt.vb

#End Region

End Interface
