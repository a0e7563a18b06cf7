''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwMaterialsDataSet or a general DataSet, and filtered variants take a material string.
''' </summary>
Public Interface IavwMaterialsDataAdapter

    Function FillPage(ByVal dataSet As avwMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwMaterialsDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCount(ByVal strMaterial As String) As Integer
    Function FillPage(ByVal dataSet As avwMaterialsDataSet, ByVal strMaterial As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwMaterialsDataSet, ByVal strMaterial As String) As Integer
    ''' <summary>
    ''' The contract fixes only that Filter is a readable and writable String.
    ''' </summary>
    Property Filter() As String

End Interface
