''' <summary>
''' Declares the data access contract for quotes, with count, paged-fill and full-fill members
''' unfiltered and filtered by either jobSectionID or quoteSectionID. A single quoteID loads through
''' FillByQuoteID, which yields a Boolean, or through the two-argument Fill, which yields an
''' Integer.
''' </summary>
Public Interface IaQuotesDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aQuotesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobSectionID(ByVal jobSectionID As Long) As Integer
    Function FillPageByJobSectionID(ByVal dataSet As aQuotesDataSet, ByVal jobSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobSectionID(ByVal dataSet As aQuotesDataSet, ByVal jobSectionID As Long) As Integer
    Function GetRecordCountByQuoteSectionID(ByVal quoteSectionID As Long) As Integer
    ''' <summary>
    ''' Takes the quoteSectionID filter also used by GetRecordCountByQuoteSectionID, followed by
    ''' startRow and maxRows.
    ''' </summary>
    Function FillPageByQuoteSectionID(ByVal dataSet As aQuotesDataSet, ByVal quoteSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByQuoteSectionID(ByVal dataSet As aQuotesDataSet, ByVal quoteSectionID As Long) As Integer
    Function FillByQuoteID(ByVal dataSet As aQuotesDataSet, ByVal quoteID As Long) As Boolean

    Function Fill(ByVal dataSet As aQuotesDataSet) As Integer
    Function Fill(ByVal dataSet As aQuotesDataSet, ByVal quoteID As Long) As Integer
End Interface
