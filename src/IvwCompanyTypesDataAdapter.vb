''' <summary>
''' Declares loading for vwCompanyTypesDataSet: Fill for everything and FillPage for a page set by
''' startRow and maxRows, with typed and plain DataSet variants. GetRecordCount and the criteria
''' overloads take a String strCompanyType followed by a Boolean blnShow, so the count uses the same
''' pair as the pages. A read-write Filter string is part of the contract.
''' </summary>
Public Interface IvwCompanyTypesDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwCompanyTypesDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer

	Function FillPage(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwCompanyTypesDataSet, ByVal strCompanyType As String, ByVal blnShow As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in vwCompanyTypesTableAdapterExt.vb

#End Region

End Interface
