''' <summary>
''' Declares fill and count members only, with no Update: unfiltered Fill and FillPage accept
''' avwChargeTypeDataSet or a general DataSet, while the filtered members take description and
''' category strings.
''' </summary>
Public Interface IavwChargeTypeDataAdapter

    Function FillPage(ByVal dataSet As avwChargeTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwChargeTypeDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal strDescription As String, ByVal strCategory As String) As Integer
    Function FillPage(ByVal dataSet As avwChargeTypeDataSet, ByVal strDescription As String, ByVal strCategory As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwChargeTypeDataSet, ByVal strDescription As String, ByVal strCategory As String) As Integer
    ''' <summary>
    ''' The contract fixes only that Filter is a readable and writable String.
    ''' </summary>
    Property Filter() As String

End Interface
