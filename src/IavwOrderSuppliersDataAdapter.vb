''' <summary>
''' Declares fill and count members only, with no Update: unfiltered fills accept
''' avwOrderSuppliersDataSet or a general DataSet, and filtered variants take order and supplier
''' ids.
''' </summary>
Public Interface IavwOrderSuppliersDataAdapter

    Function FillPage(ByVal dataSet As avwOrderSuppliersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderSuppliersDataSet) As Integer
    Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    ''' <summary>
    ''' lngOrderID and lngSupplierID are adjacent Longs, so swapped arguments still compile.
    ''' </summary>
    Function GetRecordCount(ByVal lngOrderID As Long, ByVal lngSupplierID As Long) As Integer
    Function FillPage(ByVal dataSet As avwOrderSuppliersDataSet, ByVal lngOrderID As Long, ByVal lngSupplierID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As avwOrderSuppliersDataSet, ByVal lngOrderID As Long, ByVal lngSupplierID As Long) As Integer
    ''' <summary>
    ''' The contract fixes only that Filter is a readable and writable String.
    ''' </summary>
    Property Filter() As String

End Interface
