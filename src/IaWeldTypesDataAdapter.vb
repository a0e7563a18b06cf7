''' <summary>
''' Declares the data access contract for weld types: a table count, paged and full fills into
''' aWeldTypesDataSet, lookups by weldTypeID, and Update over a general DataSet.
''' </summary>
Public Interface IaWeldTypesDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aWeldTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function FillByWeldTypeID(ByVal dataSet As aWeldTypesDataSet, ByVal weldTypeID As Long) As Boolean

    Function Fill(ByVal dataSet As aWeldTypesDataSet) As Integer
    Function Fill(ByVal dataSet As aWeldTypesDataSet, ByVal weldTypeID As Long) As Integer
End Interface
