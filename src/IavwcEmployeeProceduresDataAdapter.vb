''' <summary>
''' Declares loading for avwcEmployeeProceduresDataSet through Fill and the paged FillPage, each in
''' typed and plain DataSet forms. The criteria are intContactID and intProcedureID, both Integer.
''' The criteria FillPage therefore takes four Integers in a row, contact, procedure, startRow and
''' maxRows, and any mix-up of their positions still compiles.
''' </summary>
Public Interface IavwcEmployeeProceduresDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwcEmployeeProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwcEmployeeProceduresDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal intContactID As Integer, ByVal intProcedureID As Integer) As Integer

	Function FillPage(ByVal dataSet As avwcEmployeeProceduresDataSet, ByVal intContactID As Integer, ByVal intProcedureID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwcEmployeeProceduresDataSet, ByVal intContactID As Integer, ByVal intProcedureID As Integer) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwcEmployeeProceduresTableAdapterExt.vb

#End Region

End Interface
