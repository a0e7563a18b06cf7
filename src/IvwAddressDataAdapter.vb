''' <summary>
''' Declares loading for vwAddressDataSet through Fill for everything and FillPage for
''' startRow/maxRows pages, with typed and plain DataSet forms. GetRecordCount takes the same
''' Integer intCompanyID as the criteria overloads, so a count and its pages share one argument. A
''' read-write Filter string is part of the contract.
''' </summary>
Public Interface IvwAddressDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAddressDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal intCompanyID As Integer) As Integer

	Function FillPage(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAddressDataSet, ByVal intCompanyID As Integer) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in vwAddressTableAdapterExt.vb

#End Region

End Interface
