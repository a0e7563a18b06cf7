''' <summary>
''' Declares the data access contract for work hours, with count, paged-fill and full-fill members
''' unfiltered and filtered by chargeTypeID or by jobID. Single rows are addressed by workHourID,
''' and Update and one Fill overload accept any DataSet.
''' </summary>
Public Interface IaWorkHoursDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aWorkHoursDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
    ''' <summary>
    ''' chargeTypeID and jobID are both Long and sit in the same position in their FillPage members,
    ''' so passing one in place of the other still compiles.
    ''' </summary>
    Function FillPageByChargeTypeID(ByVal dataSet As aWorkHoursDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByChargeTypeID(ByVal dataSet As aWorkHoursDataSet, ByVal chargeTypeID As Long) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    Function FillPageByJobID(ByVal dataSet As aWorkHoursDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aWorkHoursDataSet, ByVal jobID As Long) As Integer
    Function FillByWorkHourID(ByVal dataSet As aWorkHoursDataSet, ByVal workHourID As Long) As Boolean

    Function Fill(ByVal dataSet As aWorkHoursDataSet) As Integer
    Function Fill(ByVal dataSet As aWorkHoursDataSet, ByVal workHourID As Long) As Integer
End Interface
