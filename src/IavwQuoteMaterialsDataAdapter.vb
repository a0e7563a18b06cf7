''' <summary>
''' Declares how avwQuoteMaterialsDataSet gets loaded, completely through Fill or in pages through
''' FillPage with startRow and maxRows, for typed or plain DataSet targets. GetRecordCount takes the
''' Long lngJobSectionID that the criteria overloads also take, so a count and its pages can come
''' from one argument.
''' </summary>
Public Interface IavwQuoteMaterialsDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwQuoteMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteMaterialsDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngJobSectionID As Long) As Integer

	Function FillPage(ByVal dataSet As avwQuoteMaterialsDataSet, ByVal lngJobSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteMaterialsDataSet, ByVal lngJobSectionID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwQuoteMaterialsTableAdapterExt.vb

#End Region

End Interface
