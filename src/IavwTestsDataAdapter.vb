''' <summary>
''' Declares how avwTestsDataSet is filled, completely with Fill or in pages with FillPage using
''' startRow and maxRows, for typed or plain DataSet targets. GetRecordCount and the criteria
''' overloads take strDescription then strType. Both are String, so an accidental swap compiles
''' without warning. Implementers expose a read-write Filter string.
''' </summary>
Public Interface IavwTestsDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwTestsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strDescription As String, ByVal strType As String) As Integer

	Function FillPage(ByVal dataSet As avwTestsDataSet, ByVal strDescription As String, ByVal strType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwTestsDataSet, ByVal strDescription As String, ByVal strType As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwTestsTableAdapterExt.vb

#End Region

End Interface
