''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwHydroSummaryDataSet or a general DataSet, and filtered variants take a Long job id.
''' </summary>
Public Interface IavwHydroSummaryDataAdapter

    Function FillPage(ByVal dataSet As avwHydroSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwHydroSummaryDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal lngJobID As Long) As Integer
    ''' <summary>
    ''' Shares lngJobID with GetRecordCount and the filtered Fill, adding startRow and maxRows.
    ''' </summary>
    Function FillPage(ByVal dataSet As avwHydroSummaryDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwHydroSummaryDataSet, ByVal lngJobID As Long) As Integer
End Interface
