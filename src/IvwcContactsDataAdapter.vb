''' <summary>
''' Contract of vwcContactsDataAdapter: its transaction, its sort order and the untyped Fill.
''' </summary>
Public Interface IvwcContactsDataAdapter

#Region "Property Declaration"
	Property Transaction() As IDbTransaction

	Property Order() As ArrayList
#End Region

#Region "Method Declaration"

	Function Fill(ByVal dataSet As DataSet) As Integer

#End Region

End Interface
