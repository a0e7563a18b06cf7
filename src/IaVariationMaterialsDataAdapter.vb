''' <summary>
''' Declares the data access contract for variation materials: counts and paged and full fills,
''' unfiltered or by jobID, plus variationMaterialID lookups and Update.
''' </summary>
Public Interface IaVariationMaterialsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aVariationMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    Function FillPageByJobID(ByVal dataSet As aVariationMaterialsDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aVariationMaterialsDataSet, ByVal jobID As Long) As Integer
    Function FillByVariationMaterialID(ByVal dataSet As aVariationMaterialsDataSet, ByVal variationMaterialID As Long) As Boolean

    ''' <summary>
    ''' VB picks among the Fill overloads by the argument's compile-time type, so a variable
    ''' declared as System.Data.DataSet binds to the DataSet overload instead of this one.
    ''' </summary>
    Function Fill(ByVal dataSet As aVariationMaterialsDataSet) As Integer
    Function Fill(ByVal dataSet As aVariationMaterialsDataSet, ByVal variationMaterialID As Long) As Integer
End Interface
