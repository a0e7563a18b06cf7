''' <summary>
''' Declares loading for vwCompaniesDataSet through Fill for all rows and FillPage for
''' startRow/maxRows pages, each also accepting a plain DataSet. GetRecordCount and the criteria
''' overloads share five arguments: three Strings (strCode, strName, strCompanyType) and then two
''' Booleans (blnIsActive, blnShow). Within each group a swap compiles unnoticed, so the order must
''' match in every list. A read-write Filter string is also required.
''' </summary>
Public Interface IvwCompaniesDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwCompaniesDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer

	Function FillPage(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwCompaniesDataSet, ByVal strCode As String, ByVal strName As String, ByVal strCompanyType As String, ByVal blnIsActive As Boolean, ByVal blnShow As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in vwCompaniesTableAdapterExt.vb

#End Region

End Interface
