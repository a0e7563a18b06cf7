''' <summary>
''' Declares the data access contract for quote prices: counts, paged fills and full fills,
''' unfiltered or filtered by jobID, plus lookups by quotePriceID and an Update over a general
''' DataSet.
''' </summary>
Public Interface IaQuotePricesDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aQuotePricesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    ''' <summary>
    ''' Shares the jobID argument with GetRecordCountByJobID and FillByJobID and adds startRow and
    ''' maxRows after it.
    ''' </summary>
    Function FillPageByJobID(ByVal dataSet As aQuotePricesDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aQuotePricesDataSet, ByVal jobID As Long) As Integer
    Function FillByQuotePriceID(ByVal dataSet As aQuotePricesDataSet, ByVal quotePriceID As Long) As Boolean

    Function Fill(ByVal dataSet As aQuotePricesDataSet) As Integer
    Function Fill(ByVal dataSet As aQuotePricesDataSet, ByVal quotePriceID As Long) As Integer
End Interface
