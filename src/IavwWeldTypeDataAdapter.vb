''' <summary>
''' Declares how avwWeldTypeDataSet gets loaded, all at once via Fill or in pages via FillPage with
''' startRow and maxRows, for typed or plain DataSet targets. GetRecordCount takes the same strType
''' as the criteria overloads, so one value drives counting and filling. Implementers also expose a
''' read-write Filter string.
''' </summary>
Public Interface IavwWeldTypeDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldTypeDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strType As String) As Integer

	Function FillPage(ByVal dataSet As avwWeldTypeDataSet, ByVal strType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldTypeDataSet, ByVal strType As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldTypeTableAdapterExt.vb

#End Region

End Interface
