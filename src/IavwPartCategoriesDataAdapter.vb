''' <summary>
''' Declares loading for avwPartCategoriesDataSet. Fill reads everything, and FillPage takes
''' startRow and maxRows for paging; each accepts the typed set or a plain DataSet. The
''' strDescription overloads match the single argument of GetRecordCount, so a pager can count
''' before it fills. A read-write Filter string is part of the contract.
''' </summary>
Public Interface IavwPartCategoriesDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwPartCategoriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPartCategoriesDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strDescription As String) As Integer

	Function FillPage(ByVal dataSet As avwPartCategoriesDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwPartCategoriesDataSet, ByVal strDescription As String) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwPartCategoriesTableAdapterExt.vb

#End Region

End Interface
