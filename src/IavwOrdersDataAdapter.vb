''' <summary>
''' Declares how avwOrdersDataSet gets loaded: wholly through Fill, or in pages through FillPage
''' with startRow and maxRows, into the typed set or a plain DataSet. GetRecordCount and the
''' criteria overloads share strNumber, strDescription and blnComplete. Both strings are String, so
''' swapping them still compiles. Implementers also expose a read-write Filter string.
''' </summary>
Public Interface IavwOrdersDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwOrdersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwOrdersDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean) As Integer

	Function FillPage(ByVal dataSet As avwOrdersDataSet, ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwOrdersDataSet, ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwOrdersTableAdapterExt.vb

#End Region

End Interface
