''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwInventoryDataSet or a general DataSet, and filtered variants take part and category ids and a
''' part number.
''' </summary>
Public Interface IavwInventoryDataAdapter

    Function FillPage(ByVal dataSet As avwInventoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwInventoryDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' lngPartID and lngCategoryID are adjacent Longs, so swapping them still compiles.
    ''' </summary>
    Function GetRecordCount(ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String) As Integer
    Function FillPage(ByVal dataSet As avwInventoryDataSet, ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwInventoryDataSet, ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String) As Integer
End Interface
