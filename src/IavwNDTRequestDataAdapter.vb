''' <summary>
''' Declares fill and count members only, with no Update or Filter: unfiltered fills accept
''' avwNDTRequestDataSet or a general DataSet, and filtered variants take weld and job ids and two
''' flags.
''' </summary>
Public Interface IavwNDTRequestDataAdapter

    Function FillPage(ByVal dataSet As avwNDTRequestDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwNDTRequestDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' Both Boolean flags must be given as True or False, and lngWeldID and lngJobID share the Long
    ''' type, so passing them in swapped positions still compiles.
    ''' </summary>
    Function GetRecordCount(ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long) As Integer
    Function FillPage(ByVal dataSet As avwNDTRequestDataSet, ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwNDTRequestDataSet, ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long) As Integer
End Interface
