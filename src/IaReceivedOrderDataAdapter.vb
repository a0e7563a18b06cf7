''' <summary>
''' Declares the data access contract for received-order rows: counts, paged fills and full fills,
''' unfiltered or filtered by orderID, plus lookups by receivedOrderID and Update over a general
''' DataSet.
''' </summary>
Public Interface IaReceivedOrderDataAdapter

    Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aReceivedOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Function GetRecordCountByOrderID(ByVal orderID As Long) As Integer
    Function FillPageByOrderID(ByVal dataSet As aReceivedOrderDataSet, ByVal orderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer
    Function FillByOrderID(ByVal dataSet As aReceivedOrderDataSet, ByVal orderID As Long) As Integer
    ''' <summary>
    ''' Takes the same argument types as the two-argument Fill overload but returns Boolean rather
    ''' than Integer.
    ''' </summary>
    Function FillByReceivedOrderID(ByVal dataSet As aReceivedOrderDataSet, ByVal receivedOrderID As Long) As Boolean

    Function Fill(ByVal dataSet As aReceivedOrderDataSet) As Integer
    Function Fill(ByVal dataSet As aReceivedOrderDataSet, ByVal receivedOrderID As Long) As Integer
End Interface
