''' <summary>
''' Declares loading for vwAttachmentDataSet: Fill for all rows and FillPage for a page bounded by
''' startRow and maxRows, each in typed and plain DataSet forms. GetRecordCount takes the same
''' Integer intAttachmentID as the criteria overloads, so a pager can count first. A read-write
''' Filter string completes the contract.
''' </summary>
Public Interface IvwAttachmentDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAttachmentDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal intAttachmentID As Integer) As Integer

	Function FillPage(ByVal dataSet As vwAttachmentDataSet, ByVal intAttachmentID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAttachmentDataSet, ByVal intAttachmentID As Integer) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in vwAttachmentTableAdapterExt.vb

#End Region

End Interface
