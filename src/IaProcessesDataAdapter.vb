''' <summary>
''' Declares the data access contract for processes: Update and one Fill overload accept any
''' DataSet, while the paged, keyed and whole-table fills require aProcessesDataSet.
''' </summary>
Public Interface IaProcessesDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aProcessesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function FillByProcessID(ByVal dataSet As aProcessesDataSet, ByVal processID As Long) As Boolean

    Function Fill(ByVal dataSet As aProcessesDataSet) As Integer
    Function Fill(ByVal dataSet As aProcessesDataSet, ByVal processID As Long) As Integer
End Interface
