''' <summary>
''' Declares the data access contract for variations, with count, paged-fill and full-fill members
''' unfiltered and filtered by variationNumber, chargeTypeID or jobID. Single rows are addressed by
''' variationID through a Boolean lookup or the two-argument Fill, and Update takes a general
''' DataSet.
''' </summary>
Public Interface IaVariationsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aVariationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' variationNumber is an Integer while every other key in this interface is a Long, so passing
    ''' a Long value needs an explicit narrowing conversion when Option Strict is On.
    ''' </summary>
    Function GetRecordCountByVariationNumber(ByVal variationNumber As Integer) As Integer
    Function FillPageByVariationNumber(ByVal dataSet As aVariationsDataSet, ByVal variationNumber As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByVariationNumber(ByVal dataSet As aVariationsDataSet, ByVal variationNumber As Integer) As Integer
    Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
    Function FillPageByChargeTypeID(ByVal dataSet As aVariationsDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByChargeTypeID(ByVal dataSet As aVariationsDataSet, ByVal chargeTypeID As Long) As Integer
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    Function FillPageByJobID(ByVal dataSet As aVariationsDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobID(ByVal dataSet As aVariationsDataSet, ByVal jobID As Long) As Integer
    Function FillByVariationID(ByVal dataSet As aVariationsDataSet, ByVal variationID As Long) As Boolean

    Function Fill(ByVal dataSet As aVariationsDataSet) As Integer
    Function Fill(ByVal dataSet As aVariationsDataSet, ByVal variationID As Long) As Integer
End Interface
