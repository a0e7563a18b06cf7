''' <summary>
''' Declares fill and count members only, with no Update and no Filter property: unfiltered Fill and
''' FillPage accept avwClientSupplyDataSet or a general DataSet.
''' </summary>
Public Interface IavwClientSupplyDataAdapter

    Function FillPage(ByVal dataSet As avwClientSupplyDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwClientSupplyDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' The filtered count, paged fill and full fill all take intJobID, strPartNumber and
    ''' strPartDescription in this same order.
    ''' </summary>
    Function GetRecordCount(ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String) As Integer
    Function FillPage(ByVal dataSet As avwClientSupplyDataSet, ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwClientSupplyDataSet, ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String) As Integer
End Interface
