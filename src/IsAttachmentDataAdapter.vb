''' <summary>
''' Declares how sAttachmentDataSet gets loaded, wholly through Fill or in startRow/maxRows pages
''' through FillPage, for the typed set or any DataSet. GetRecordCount takes the same Integer
''' intForeignID as the criteria overloads, so the count matches the same argument. Implementers
''' also carry a read-write Filter string.
''' </summary>
Public Interface IsAttachmentDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As sAttachmentDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal intForeignID As Integer) As Integer

	Function FillPage(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As sAttachmentDataSet, ByVal intForeignID As Integer) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in sAttachmentTableAdapterExt.vb

#End Region

End Interface
