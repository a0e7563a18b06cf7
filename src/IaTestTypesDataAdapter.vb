''' <summary>
''' Declares the data access contract for test types: a table count, paged and full fills into
''' aTestTypesDataSet, lookups by testTypeID, and Update over a general DataSet.
''' </summary>
Public Interface IaTestTypesDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aTestTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function FillByTestTypeID(ByVal dataSet As aTestTypesDataSet, ByVal testTypeID As Long) As Boolean

    Function Fill(ByVal dataSet As aTestTypesDataSet) As Integer
    Function Fill(ByVal dataSet As aTestTypesDataSet, ByVal testTypeID As Long) As Integer
End Interface
