''' <summary>
''' Declares the data access contract for spool tests, with count, paged-fill and full-fill members
''' unfiltered and filtered by spoolID or by testID. Single rows are addressed by spoolTestID, and
''' Update and one Fill overload accept any DataSet.
''' </summary>
Public Interface IaSpoolTestsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aSpoolTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountBySpoolID(ByVal spoolID As Long) As Integer
    Function FillPageBySpoolID(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillBySpoolID(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolID As Long) As Integer
    Function GetRecordCountByTestID(ByVal testID As Long) As Integer
    ''' <summary>
    ''' The testID and spoolID filters are separate members, and no member here takes both at once.
    ''' </summary>
    Function FillPageByTestID(ByVal dataSet As aSpoolTestsDataSet, ByVal testID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByTestID(ByVal dataSet As aSpoolTestsDataSet, ByVal testID As Long) As Integer
    Function FillBySpoolTestID(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolTestID As Long) As Boolean

    Function Fill(ByVal dataSet As aSpoolTestsDataSet) As Integer
    Function Fill(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolTestID As Long) As Integer
End Interface
