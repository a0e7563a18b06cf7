''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwMeasureUnitsDataSet or a general DataSet, and filtered variants take a description string.
''' </summary>
Public Interface IavwMeasureUnitsDataAdapter

    Function FillPage(ByVal dataSet As avwMeasureUnitsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwMeasureUnitsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal strDescription As String) As Integer
    Function FillPage(ByVal dataSet As avwMeasureUnitsDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwMeasureUnitsDataSet, ByVal strDescription As String) As Integer
    ''' <summary>
    ''' The contract fixes only that Filter is a readable and writable String.
    ''' </summary>
    Property Filter() As String

End Interface
