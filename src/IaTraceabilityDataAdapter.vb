''' <summary>
''' Declares the data access contract for traceability rows: counts, paged fills and full fills,
''' unfiltered or filtered by jobID, plus lookups by traceabilityID and Update over a general
''' DataSet.
''' </summary>
Public Interface IaTraceabilityDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aTraceabilityDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    ''' <summary>
    ''' Pairs with GetRecordCountByJobID through the shared jobID argument, adding startRow and
    ''' maxRows.
    ''' </summary>
    Function FillPageByJobID(ByVal dataSet As aTraceabilityDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aTraceabilityDataSet, ByVal jobID As Long) As Integer
    Function FillByTraceabilityID(ByVal dataSet As aTraceabilityDataSet, ByVal traceabilityID As Long) As Boolean

    Function Fill(ByVal dataSet As aTraceabilityDataSet) As Integer
    Function Fill(ByVal dataSet As aTraceabilityDataSet, ByVal traceabilityID As Long) As Integer
End Interface
