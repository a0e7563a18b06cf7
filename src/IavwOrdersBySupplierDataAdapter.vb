''' <summary>
''' Declares how avwOrdersBySupplierDataSet gets loaded. Fill takes either the typed set or any
''' DataSet, and FillPage adds startRow and maxRows for paged loading. The criteria overloads take
''' lngSupplierID and blnComplete, the same pair GetRecordCount takes, so a caller can count
''' matching rows before asking for pages.
''' </summary>
Public Interface IavwOrdersBySupplierDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwOrdersBySupplierDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwOrdersBySupplierDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal lngSupplierID As Long, ByVal blnComplete As Boolean) As Integer

	Function FillPage(ByVal dataSet As avwOrdersBySupplierDataSet, ByVal lngSupplierID As Long, ByVal blnComplete As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwOrdersBySupplierDataSet, ByVal lngSupplierID As Long, ByVal blnComplete As Boolean) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwOrdersBySupplierTableAdapterExt.vb

#End Region

End Interface
