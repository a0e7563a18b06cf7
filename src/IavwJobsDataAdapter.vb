''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept avwJobsDataSet or
''' a general DataSet, and filtered variants take a job number, a description and a Long status id.
''' </summary>
Public Interface IavwJobsDataAdapter

    Function FillPage(ByVal dataSet As avwJobsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long) As Integer
    Function FillPage(ByVal dataSet As avwJobsDataSet, ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwJobsDataSet, ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long) As Integer
    ''' <summary>
    ''' The contract fixes only that Filter is a readable and writable String.
    ''' </summary>
    Property Filter() As String

End Interface
