''' <summary>
''' Declares the data access contract for weld-employee links: counts, paged fills and full fills,
''' unfiltered or filtered by weldID, plus lookups by weldEmployeeLinkID and Update over a general
''' DataSet.
''' </summary>
Public Interface IaWeldEmployeeLinkDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByWeldID(ByVal weldID As Long) As Integer
    Function FillPageByWeldID(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByWeldID(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldID As Long) As Integer
    ''' <summary>
    ''' Keyed on weldEmployeeLinkID and returns Boolean; FillByWeldID, by contrast, filters on
    ''' weldID and returns Integer.
    ''' </summary>
    Function FillByWeldEmployeeLinkID(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldEmployeeLinkID As Long) As Boolean

    Function Fill(ByVal dataSet As aWeldEmployeeLinkDataSet) As Integer
    Function Fill(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldEmployeeLinkID As Long) As Integer
End Interface
