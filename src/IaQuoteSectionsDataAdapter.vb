''' <summary>
''' Declares the data access contract for quote sections: a table count, paged and full fills into
''' aQuoteSectionsDataSet, lookups by quoteSectionID, and Update over a general DataSet.
''' </summary>
Public Interface IaQuoteSectionsDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aQuoteSectionsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function FillByQuoteSectionID(ByVal dataSet As aQuoteSectionsDataSet, ByVal quoteSectionID As Long) As Boolean

    Function Fill(ByVal dataSet As aQuoteSectionsDataSet) As Integer
    Function Fill(ByVal dataSet As aQuoteSectionsDataSet, ByVal quoteSectionID As Long) As Integer
End Interface
