''' <summary>
''' Declares loading for avwPartCheckNumberDataSet: Fill for all rows and FillPage for a
''' startRow/maxRows page, with typed and plain DataSet variants of each. GetRecordCount takes
''' strNumber, the same single argument as the criteria overloads, so a caller can count and then
''' page with one value. The contract also includes a read-write Filter string.
''' </summary>
Public Interface IavwPartCheckNumberDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwPartCheckNumberDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPartCheckNumberDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strNumber As String) As Integer

	Function FillPage(ByVal dataSet As avwPartCheckNumberDataSet, ByVal strNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPartCheckNumberDataSet, ByVal strNumber As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwPartCheckNumberTableAdapterExt.vb

#End Region

End Interface
