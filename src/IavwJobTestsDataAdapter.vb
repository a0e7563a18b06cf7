''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwJobTestsDataSet or a general DataSet, and filtered variants take job and test ids.
''' </summary>
Public Interface IavwJobTestsDataAdapter

    Function FillPage(ByVal dataSet As avwJobTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobTestsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' intJobID and intTestID are adjacent Longs, so swapped arguments still compile.
    ''' </summary>
    Function GetRecordCount(ByVal intJobID As Long, ByVal intTestID As Long) As Integer
    Function FillPage(ByVal dataSet As avwJobTestsDataSet, ByVal intJobID As Long, ByVal intTestID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobTestsDataSet, ByVal intJobID As Long, ByVal intTestID As Long) As Integer
End Interface
