''' <summary>
''' Declares loading for avwWeldEmployeeLinkDataSet: Fill for everything and FillPage for a page set
''' by startRow and maxRows, each also accepting a plain DataSet. GetRecordCount takes the same Long
''' lngWeldID as the criteria overloads, so counting and paging share one argument. A read-write
''' Filter string is part of the contract.
''' </summary>
Public Interface IavwWeldEmployeeLinkDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwWeldEmployeeLinkDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldEmployeeLinkDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngWeldID As Long) As Integer

	Function FillPage(ByVal dataSet As avwWeldEmployeeLinkDataSet, ByVal lngWeldID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwWeldEmployeeLinkDataSet, ByVal lngWeldID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwWeldEmployeeLinkTableAdapterExt.vb

#End Region

End Interface
