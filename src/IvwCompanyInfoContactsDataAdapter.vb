''' <summary>
''' Declares how vwCompanyInfoContactsDataSet gets loaded, completely via Fill or in pages via
''' FillPage with startRow and maxRows, for the typed set or any DataSet. GetRecordCount and the
''' criteria overloads take an Integer intCompanyID then a Boolean blnActive, so one pair drives
''' both counting and filling. Implementers also carry a read-write Filter string.
''' </summary>
Public Interface IvwCompanyInfoContactsDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer

	Function FillPage(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwCompanyInfoContactsDataSet, ByVal intCompanyID As Integer, ByVal blnActive As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in vwCompanyInfoContactsTableAdapterExt.vb

#End Region

End Interface
