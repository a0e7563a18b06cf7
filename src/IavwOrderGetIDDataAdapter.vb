''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwOrderGetIDDataSet or a general DataSet, and filtered variants take number and description
''' strings.
''' </summary>
Public Interface IavwOrderGetIDDataAdapter

    Function FillPage(ByVal dataSet As avwOrderGetIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderGetIDDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal strNumber As String, ByVal strDescription As String) As Integer
    Function FillPage(ByVal dataSet As avwOrderGetIDDataSet, ByVal strNumber As String, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderGetIDDataSet, ByVal strNumber As String, ByVal strDescription As String) As Integer
    ''' <summary>
    ''' The contract fixes only that Filter is a readable and writable String.
    ''' </summary>
    Property Filter() As String

End Interface
