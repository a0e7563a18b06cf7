''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwHydroHoursDataSet or a general DataSet, and filtered variants take a Long job id.
''' </summary>
Public Interface IavwHydroHoursDataAdapter

    Function FillPage(ByVal dataSet As avwHydroHoursDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwHydroHoursDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal intJobID As Long) As Integer
    ''' <summary>
    ''' Shares intJobID with GetRecordCount and the filtered Fill, adding startRow and maxRows.
    ''' </summary>
    Function FillPage(ByVal dataSet As avwHydroHoursDataSet, ByVal intJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwHydroHoursDataSet, ByVal intJobID As Long) As Integer
End Interface
