''' <summary>
''' Declares the data access contract for quote materials, with a count, a paged fill and a full
''' fill, each unfiltered, by jobSectionID and by partID. A single quoteMaterialID loads through
''' either a Boolean or an Integer member, and Update takes a general DataSet.
''' </summary>
Public Interface IaQuoteMaterialsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aQuoteMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByJobSectionID(ByVal jobSectionID As Long) As Integer
    Function FillPageByJobSectionID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal jobSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByJobSectionID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal jobSectionID As Long) As Integer
    Function GetRecordCountByPartID(ByVal partID As Long) As Integer
    Function FillPageByPartID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal partID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByPartID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal partID As Long) As Integer
    ''' <summary>
    ''' Takes the same argument types as the two-argument Fill overload but returns Boolean rather
    ''' than Integer, so callers testing for a found row use this member.
    ''' </summary>
    Function FillByQuoteMaterialID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal quoteMaterialID As Long) As Boolean

    Function Fill(ByVal dataSet As aQuoteMaterialsDataSet) As Integer
    Function Fill(ByVal dataSet As aQuoteMaterialsDataSet, ByVal quoteMaterialID As Long) As Integer
End Interface
