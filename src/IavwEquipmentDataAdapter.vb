''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwEquipmentDataSet or a general DataSet, and filtered variants take code and description
''' strings plus an active flag.
''' </summary>
Public Interface IavwEquipmentDataAdapter

    Function FillPage(ByVal dataSet As avwEquipmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwEquipmentDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' blnIsActive is a Boolean, so every filtered call fixes it to True or False; passing Nothing
    ''' yields False.
    ''' </summary>
    Function GetRecordCount(ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
    Function FillPage(ByVal dataSet As avwEquipmentDataSet, ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwEquipmentDataSet, ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
    Property Filter() As String

End Interface
