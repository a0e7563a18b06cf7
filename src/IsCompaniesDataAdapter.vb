''' <summary>
''' Declares loading for sCompaniesDataSet: Fill for all rows and FillPage for a page set by
''' startRow and maxRows, each accepting the typed set or a plain DataSet. GetRecordCount and the
''' criteria overloads take strCode then strName. Both are String, so swapping them compiles
''' silently. A read-write Filter string is required too.
''' </summary>
Public Interface IsCompaniesDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As sCompaniesDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strCode As String, ByVal strName As String) As Integer

	Function FillPage(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As sCompaniesDataSet, ByVal strCode As String, ByVal strName As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in sCompaniesTableAdapterExt.vb

#End Region

End Interface
