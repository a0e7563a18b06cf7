''' <summary>
''' Declares the data access contract for quote summaries, offering a count, a paged fill and a full
''' fill both unfiltered and filtered by jobSectionID, plus lookups by quoteSummaryID and Update
''' over a general DataSet.
''' </summary>
Public Interface IaQuoteSummaryDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aQuoteSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobSectionID(ByVal jobSectionID As Long) As Integer
    Function FillPageByJobSectionID(ByVal dataSet As aQuoteSummaryDataSet, ByVal jobSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobSectionID(ByVal dataSet As aQuoteSummaryDataSet, ByVal jobSectionID As Long) As Integer
    Function FillByQuoteSummaryID(ByVal dataSet As aQuoteSummaryDataSet, ByVal quoteSummaryID As Long) As Boolean

    ''' <summary>
    ''' An argument statically typed as aQuoteSummaryDataSet binds here rather than to the DataSet
    ''' overload of Fill.
    ''' </summary>
    Function Fill(ByVal dataSet As aQuoteSummaryDataSet) As Integer
    Function Fill(ByVal dataSet As aQuoteSummaryDataSet, ByVal quoteSummaryID As Long) As Integer
End Interface
