''' <summary>
''' Declares loading for avwQuoteSectionsDataSet, either everything via Fill or a page via FillPage
''' with startRow and maxRows, in both typed and plain DataSet forms. GetRecordCount shares the
''' strDescription argument of the criteria overloads, so a pager can count first. Implementers also
''' expose a read-write Filter string property.
''' </summary>
Public Interface IavwQuoteSectionsDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwQuoteSectionsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteSectionsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strDescription As String) As Integer

	Function FillPage(ByVal dataSet As avwQuoteSectionsDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteSectionsDataSet, ByVal strDescription As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwQuoteSectionsTableAdapterExt.vb

#End Region

End Interface
