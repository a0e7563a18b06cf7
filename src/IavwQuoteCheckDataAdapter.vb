''' <summary>
''' Declares how avwQuoteCheckDataSet is filled, wholly with Fill or in pages with FillPage using
''' startRow and maxRows, into the typed set or a plain DataSet. GetRecordCount takes the same
''' single Long lngSectionID as the criteria overloads, so a caller can size its pages from a
''' matching count.
''' </summary>
Public Interface IavwQuoteCheckDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwQuoteCheckDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteCheckDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSectionID As Long) As Integer

	Function FillPage(ByVal dataSet As avwQuoteCheckDataSet, ByVal lngSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwQuoteCheckDataSet, ByVal lngSectionID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwQuoteCheckTableAdapterExt.vb

#End Region

End Interface
