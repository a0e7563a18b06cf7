''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwJobPartsDataSet or a general DataSet, and filtered variants take job and part ids.
''' </summary>
Public Interface IavwJobPartsDataAdapter

    Function FillPage(ByVal dataSet As avwJobPartsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobPartsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' lngJobID and lngPartID are adjacent Longs, so swapped arguments still compile.
    ''' </summary>
    Function GetRecordCount(ByVal lngJobID As Long, ByVal lngPartID As Long) As Integer
    Function FillPage(ByVal dataSet As avwJobPartsDataSet, ByVal lngJobID As Long, ByVal lngPartID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobPartsDataSet, ByVal lngJobID As Long, ByVal lngPartID As Long) As Integer
End Interface
