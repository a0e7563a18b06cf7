''' <summary>
''' Declares the data access contract for quote templates: a table count, paged and full fills,
''' lookups by quoteTemplateID, and Update; Update and one Fill overload accept any DataSet.
''' </summary>
Public Interface IaQuoteTemplatesDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aQuoteTemplatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function FillByQuoteTemplateID(ByVal dataSet As aQuoteTemplatesDataSet, ByVal quoteTemplateID As Long) As Boolean

    Function Fill(ByVal dataSet As aQuoteTemplatesDataSet) As Integer
    Function Fill(ByVal dataSet As aQuoteTemplatesDataSet, ByVal quoteTemplateID As Long) As Integer
End Interface
