''' <summary>
''' Declares loading for avwQuoteCategoriesDataSet through Fill and the paged FillPage, which takes
''' startRow and maxRows, for the typed set or a plain DataSet. GetRecordCount and the criteria
''' overloads share lngJobSectionID (Long), lngGroup (Decimal) and lngSectionID (Long). Callers must
''' pass a Decimal in the middle position, and the two Long IDs compile even when swapped.
''' </summary>
Public Interface IavwQuoteCategoriesDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwQuoteCategoriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteCategoriesDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long) As Integer

	Function FillPage(ByVal dataSet As avwQuoteCategoriesDataSet, ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteCategoriesDataSet, ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwQuoteCategoriesTableAdapterExt.vb

#End Region

End Interface
