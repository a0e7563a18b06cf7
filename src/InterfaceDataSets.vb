Option Strict Off
Option Explicit On

' DataSets that the Ivw* and Is* adapter interfaces take but whose adapters are not part of this
' library. The interfaces use only the type names, so each set is declared without tables.

<Serializable()> _
Public Class vwAddressDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class vwAddressTypesDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class vwAttachmentDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class vwAttachmentTypeDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class vwCompaniesDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class vwCompanyInfoContactsDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class vwCompanyTypesDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class sAttachmentDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class sCompaniesDataSet
	Inherits DataSet
End Class

<Serializable()> _
Public Class sLogonDataSet
	Inherits DataSet
End Class
