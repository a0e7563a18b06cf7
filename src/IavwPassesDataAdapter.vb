''' <summary>
''' Declares how avwPassesDataSet is filled, all at once via Fill or a page at a time via FillPage
''' with startRow and maxRows, for the typed set or a plain DataSet. GetRecordCount shares the
''' strDescription argument of the criteria overloads, so counts match the same selection. A
''' read-write Filter string completes the contract.
''' </summary>
Public Interface IavwPassesDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwPassesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPassesDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strDescription As String) As Integer

	Function FillPage(ByVal dataSet As avwPassesDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPassesDataSet, ByVal strDescription As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwPassesTableAdapterExt.vb

#End Region

End Interface
