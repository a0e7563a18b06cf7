''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwOrderJobsDataSet or a general DataSet, and filtered variants take order and job ids.
''' </summary>
Public Interface IavwOrderJobsDataAdapter

    Function FillPage(ByVal dataSet As avwOrderJobsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderJobsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' lngOrderID and lngJobID are adjacent Longs, so swapped arguments still compile.
    ''' </summary>
    Function GetRecordCount(ByVal lngOrderID As Long, ByVal lngJobID As Long) As Integer
    Function FillPage(ByVal dataSet As avwOrderJobsDataSet, ByVal lngOrderID As Long, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderJobsDataSet, ByVal lngOrderID As Long, ByVal lngJobID As Long) As Integer
End Interface
