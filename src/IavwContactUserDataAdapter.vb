''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwContactUserDataSet or a general DataSet, and filtered variants take a Long user id.
''' </summary>
Public Interface IavwContactUserDataAdapter

    Function FillPage(ByVal dataSet As avwContactUserDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwContactUserDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal lngUserID As Long) As Integer
    ''' <summary>
    ''' With an avwContactUserDataSet argument, the number of trailing arguments decides between
    ''' this overload and the unfiltered FillPage.
    ''' </summary>
    Function FillPage(ByVal dataSet As avwContactUserDataSet, ByVal lngUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwContactUserDataSet, ByVal lngUserID As Long) As Integer
    Property Filter() As String

End Interface
