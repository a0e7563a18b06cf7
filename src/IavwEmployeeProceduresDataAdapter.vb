''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwEmployeeProceduresDataSet or a general DataSet, and filtered variants take a contact id.
''' </summary>
Public Interface IavwEmployeeProceduresDataAdapter

    Function FillPage(ByVal dataSet As avwEmployeeProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwEmployeeProceduresDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' intContactID is an Integer, so a Long id needs explicit narrowing under Option Strict On.
    ''' </summary>
    Function GetRecordCount(ByVal intContactID As Integer) As Integer
    Function FillPage(ByVal dataSet As avwEmployeeProceduresDataSet, ByVal intContactID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwEmployeeProceduresDataSet, ByVal intContactID As Integer) As Integer
End Interface
