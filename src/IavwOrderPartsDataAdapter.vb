''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwOrderPartsDataSet or a general DataSet, and filtered variants take order and part ids.
''' </summary>
Public Interface IavwOrderPartsDataAdapter

    Function FillPage(ByVal dataSet As avwOrderPartsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderPartsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' lngOrderID and lngPartID are adjacent Longs, so swapped arguments still compile.
    ''' </summary>
    Function GetRecordCount(ByVal lngOrderID As Long, ByVal lngPartID As Long) As Integer
    Function FillPage(ByVal dataSet As avwOrderPartsDataSet, ByVal lngOrderID As Long, ByVal lngPartID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderPartsDataSet, ByVal lngOrderID As Long, ByVal lngPartID As Long) As Integer
End Interface
