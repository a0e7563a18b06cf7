''' <summary>
''' Declares how avwVariationMaterialCalcAmountDataSet is filled, all at once by Fill or by page
''' with FillPage taking startRow and maxRows, for typed or plain DataSet targets. GetRecordCount
''' and the criteria overloads share one argument, intID, which is declared Long despite its prefix.
''' Callers therefore pass a Long value.
''' </summary>
Public Interface IavwVariationMaterialCalcAmountDataAdapter

#Region "Property Declaration"

#End Region

#Region "Method Declaration"

	Function FillPage(ByVal dataSet As avwVariationMaterialCalcAmountDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationMaterialCalcAmountDataSet) As Integer

	Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As DataSet) As Integer

	Function GetRecordCount(ByVal intID As Long) As Integer

	Function FillPage(ByVal dataSet As avwVariationMaterialCalcAmountDataSet, ByVal intID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer

	Function Fill(ByVal dataSet As avwVariationMaterialCalcAmountDataSet, ByVal intID As Long) As Integer

#End Region

#Region "Optional Method Declaration"

'Insert Custom methods in avwVariationMaterialCalcAmountTableAdapterExt.vb

#End Region

End Interface
