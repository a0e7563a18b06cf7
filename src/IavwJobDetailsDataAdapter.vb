''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwJobDetailsDataSet or a general DataSet, and filtered variants take a Long job id.
''' </summary>
Public Interface IavwJobDetailsDataAdapter

    Function FillPage(ByVal dataSet As avwJobDetailsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobDetailsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal lngJobID As Long) As Integer
    Function FillPage(ByVal dataSet As avwJobDetailsDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobDetailsDataSet, ByVal lngJobID As Long) As Integer
    ''' <summary>
    ''' The contract fixes only that Filter is a readable and writable String.
    ''' </summary>
    Property Filter() As String

End Interface
