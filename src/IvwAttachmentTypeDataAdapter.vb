''' <summary>
''' Declares how vwAttachmentTypeDataSet is filled, wholly with Fill or page by page with FillPage
''' taking startRow and maxRows, for typed or plain DataSet targets. GetRecordCount and the criteria
''' overloads take a String strAttachmentTypeDescription followed by a Boolean blnIsActive, so the
''' same pair can request a count and then its pages. Implementers also expose a read-write Filter
''' string.
''' </summary>
Public Interface IvwAttachmentTypeDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAttachmentTypeDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer

	Function FillPage(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As vwAttachmentTypeDataSet, ByVal strAttachmentTypeDescription As String, ByVal blnIsActive As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in vwAttachmentTypeTableAdapterExt.vb

#End Region

End Interface
