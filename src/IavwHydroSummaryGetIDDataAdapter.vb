''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwHydroSummaryGetIDDataSet or a general DataSet, and filtered variants take job and type ids.
''' </summary>
Public Interface IavwHydroSummaryGetIDDataAdapter

    Function FillPage(ByVal dataSet As avwHydroSummaryGetIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwHydroSummaryGetIDDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' lngJobID and lngTypeID are adjacent Longs, so swapped arguments still compile.
    ''' </summary>
    Function GetRecordCount(ByVal lngJobID As Long, ByVal lngTypeID As Long) As Integer
    Function FillPage(ByVal dataSet As avwHydroSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwHydroSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long) As Integer
    Property Filter() As String

End Interface
