''' <summary>
''' Declares how sLogonDataSet is filled, completely with Fill or in pages with FillPage using
''' startRow and maxRows, for typed or plain DataSet targets. GetRecordCount and the criteria
''' overloads share strName, strPassword and blnIsActive, with the two Strings swappable without a
''' compile error. Implementers also expose a read-write Filter string property.
''' </summary>
Public Interface IsLogonDataAdapter

#Region "Property Declaration"
	Property Filter() As String
#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As sLogonDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As sLogonDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer

	Function FillPage(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As sLogonDataSet, ByVal strName As String, ByVal strPassword As String, ByVal blnIsActive As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in sLogonTableAdapterExt.vb

#End Region

End Interface
