''' <summary>
''' Declares the data access contract for weld tests: counts, paged fills and full fills, unfiltered
''' or filtered by weldID, plus lookups by weldTestID and Update over a general DataSet.
''' </summary>
Public Interface IaWeldTestsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aWeldTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByWeldID(ByVal weldID As Long) As Integer
    Function FillPageByWeldID(ByVal dataSet As aWeldTestsDataSet, ByVal weldID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByWeldID(ByVal dataSet As aWeldTestsDataSet, ByVal weldID As Long) As Integer
    ''' <summary>
    ''' Takes the same argument types as the two-argument Fill but returns Boolean rather than
    ''' Integer.
    ''' </summary>
    Function FillByWeldTestID(ByVal dataSet As aWeldTestsDataSet, ByVal weldTestID As Long) As Boolean

    Function Fill(ByVal dataSet As aWeldTestsDataSet) As Integer
    Function Fill(ByVal dataSet As aWeldTestsDataSet, ByVal weldTestID As Long) As Integer
End Interface
