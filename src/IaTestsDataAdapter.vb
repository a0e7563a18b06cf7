''' <summary>
''' Declares the data access contract for tests: counts, paged fills and full fills, unfiltered or
''' filtered by testTypeID, lookups by testID, and Update over a general DataSet.
''' </summary>
Public Interface IaTestsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByTestTypeID(ByVal testTypeID As Long) As Integer
    Function FillPageByTestTypeID(ByVal dataSet As aTestsDataSet, ByVal testTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    ''' <summary>
    ''' The testTypeID filter here yields Integer, while FillByTestID, keyed on a single testID,
    ''' yields Boolean.
    ''' </summary>
    Function FillByTestTypeID(ByVal dataSet As aTestsDataSet, ByVal testTypeID As Long) As Integer
    Function FillByTestID(ByVal dataSet As aTestsDataSet, ByVal testID As Long) As Boolean

    Function Fill(ByVal dataSet As aTestsDataSet) As Integer
    Function Fill(ByVal dataSet As aTestsDataSet, ByVal testID As Long) As Integer
End Interface
