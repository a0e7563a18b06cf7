''' <summary>
''' Declares how vwAddressTypesDataSet gets loaded, all at once via Fill or by page via FillPage
''' with startRow and maxRows, into the typed set or any DataSet. GetRecordCount and the criteria
''' overloads take a String strAddressType and a Boolean blnIsActive, in that order, so one argument
''' pair serves both. Implementers also carry a read-write Filter string.
''' </summary>
Public Interface IvwAddressTypesDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAddressTypesDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer

	Function FillPage(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAddressTypesDataSet, ByVal strAddressType As String, ByVal blnIsActive As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in vwAddressTypesTableAdapterExt.vb

#End Region

End Interface
