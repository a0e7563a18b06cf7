''' <summary>
''' Declares the data access contract for variation summaries, with count, paged-fill and full-fill
''' members unfiltered and filtered by jobID or chargeTypeID. Single rows are addressed by
''' variationSummaryID through a Boolean lookup or the two-argument Fill, and Update takes a general
''' DataSet.
''' </summary>
Public Interface IaVariationsSummaryDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aVariationsSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    Function FillPageByJobID(ByVal dataSet As aVariationsSummaryDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aVariationsSummaryDataSet, ByVal jobID As Long) As Integer
    Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
    ''' <summary>
    ''' Takes chargeTypeID in the same position that FillPageByJobID takes jobID; both are Long, so
    ''' calling the wrong member with either id still compiles.
    ''' </summary>
    Function FillPageByChargeTypeID(ByVal dataSet As aVariationsSummaryDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByChargeTypeID(ByVal dataSet As aVariationsSummaryDataSet, ByVal chargeTypeID As Long) As Integer
    Function FillByVariationSummaryID(ByVal dataSet As aVariationsSummaryDataSet, ByVal variationSummaryID As Long) As Boolean

    Function Fill(ByVal dataSet As aVariationsSummaryDataSet) As Integer
    Function Fill(ByVal dataSet As aVariationsSummaryDataSet, ByVal variationSummaryID As Long) As Integer
End Interface
