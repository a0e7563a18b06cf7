''' <summary>
''' Declares the data access contract for spools: counts, paged fills and full fills, unfiltered or
''' filtered by jobID, lookups by spoolID, and Update over a general DataSet.
''' </summary>
Public Interface IaSpoolsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aSpoolsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    Function FillPageByJobID(ByVal dataSet As aSpoolsDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aSpoolsDataSet, ByVal jobID As Long) As Integer
    ''' <summary>
    ''' Unlike FillByJobID, which returns Integer, this spoolID lookup returns Boolean.
    ''' </summary>
    Function FillBySpoolID(ByVal dataSet As aSpoolsDataSet, ByVal spoolID As Long) As Boolean

    Function Fill(ByVal dataSet As aSpoolsDataSet) As Integer
    Function Fill(ByVal dataSet As aSpoolsDataSet, ByVal spoolID As Long) As Integer
End Interface
