''' <summary>
''' Declares the data access contract for welds, with count, paged-fill and full-fill members
''' unfiltered and filtered by weldTypeID or by spoolID. Single rows are addressed by weldID, and
''' Update and one Fill overload accept any DataSet.
''' </summary>
Public Interface IaWeldsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aWeldsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByWeldTypeID(ByVal weldTypeID As Long) As Integer
    Function FillPageByWeldTypeID(ByVal dataSet As aWeldsDataSet, ByVal weldTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByWeldTypeID(ByVal dataSet As aWeldsDataSet, ByVal weldTypeID As Long) As Integer
    Function GetRecordCountBySpoolID(ByVal spoolID As Long) As Integer
    Function FillPageBySpoolID(ByVal dataSet As aWeldsDataSet, ByVal spoolID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillBySpoolID(ByVal dataSet As aWeldsDataSet, ByVal spoolID As Long) As Integer
    ''' <summary>
    ''' Keyed on a single weldID and returns Boolean, whereas FillByWeldTypeID and FillBySpoolID
    ''' filter and return Integer.
    ''' </summary>
    Function FillByWeldID(ByVal dataSet As aWeldsDataSet, ByVal weldID As Long) As Boolean

    Function Fill(ByVal dataSet As aWeldsDataSet) As Integer
    Function Fill(ByVal dataSet As aWeldsDataSet, ByVal weldID As Long) As Integer
End Interface
