''' <summary>
''' Declares the data access contract for work summaries, with count, paged-fill and full-fill
''' members unfiltered and filtered by jobID or by chargeTypeID. Single rows are addressed by
''' workSummaryID, and Update and one Fill overload accept any DataSet.
''' </summary>
Public Interface IaWorkSummaryDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aWorkSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    Function FillPageByJobID(ByVal dataSet As aWorkSummaryDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aWorkSummaryDataSet, ByVal jobID As Long) As Integer
    Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
    ''' <summary>
    ''' Mirrors FillPageByJobID with a Long chargeTypeID in the same position, so a job id passed
    ''' here by mistake still compiles.
    ''' </summary>
    Function FillPageByChargeTypeID(ByVal dataSet As aWorkSummaryDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByChargeTypeID(ByVal dataSet As aWorkSummaryDataSet, ByVal chargeTypeID As Long) As Integer
    Function FillByWorkSummaryID(ByVal dataSet As aWorkSummaryDataSet, ByVal workSummaryID As Long) As Boolean

    Function Fill(ByVal dataSet As aWorkSummaryDataSet) As Integer
    Function Fill(ByVal dataSet As aWorkSummaryDataSet, ByVal workSummaryID As Long) As Integer
End Interface
