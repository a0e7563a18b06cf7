''' <summary>
''' Declares how avwc1EmployeeProceduresDataSet is filled, completely via Fill or by page via
''' FillPage with startRow and maxRows, for typed or plain DataSet targets. GetRecordCount takes the
''' same Long lngID as the criteria overloads, so a caller can count before paging. Implementers
''' also expose a read-write Filter string.
''' </summary>
Public Interface Iavwc1EmployeeProceduresDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwc1EmployeeProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwc1EmployeeProceduresDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngID As Long) As Integer

	Function FillPage(ByVal dataSet As avwc1EmployeeProceduresDataSet, ByVal lngID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwc1EmployeeProceduresDataSet, ByVal lngID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwc1EmployeeProceduresTableAdapterExt.vb

#End Region

End Interface
