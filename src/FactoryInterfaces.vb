' Adapter interfaces that IDataAdapterFactory returns but whose adapters are not part of this
' library. Nothing here calls their members, so each is declared without any.

Public Interface IxUsersDataAdapter
End Interface

''' <summary>
''' With no members, any class can implement this interface without adding code; a caller holding
''' one can only pass it on or cast it to a concrete type.
''' </summary>
Public Interface IxSuburbsDataAdapter
End Interface

Public Interface IxStatusDataAdapter
End Interface

Public Interface IxStatesDataAdapter
End Interface

Public Interface IxSalutationDataAdapter
End Interface

Public Interface IxPrivilegesDataAdapter
End Interface

Public Interface IxPostcodesDataAdapter
End Interface

Public Interface IxLicenseServerDataAdapter
End Interface

Public Interface IxLicensesDataAdapter
End Interface

Public Interface IxErrorLoggingDataAdapter
End Interface

Public Interface IxDepartmentDataAdapter
End Interface

Public Interface IxDefaultsDataAdapter
End Interface

Public Interface IxCountriesDataAdapter
End Interface

Public Interface IxContactsDataAdapter
End Interface

Public Interface IxConfigurationsDataAdapter
End Interface

Public Interface IxCompanyTypesDataAdapter
End Interface

Public Interface IxCompaniesDataAdapter
End Interface

Public Interface IxAttachmentTypeDataAdapter
End Interface

Public Interface IxAttachmentDataAdapter
End Interface

Public Interface IxAddressTypesDataAdapter
End Interface

Public Interface IxAddressesDataAdapter
End Interface

''' <summary>
''' The Ivw interfaces begin here and follow the same empty pattern as the Ix ones above.
''' </summary>
Public Interface IvwUsersDataAdapter
End Interface

Public Interface IvwSuburbsDataAdapter
End Interface

Public Interface IvwStatusDataAdapter
End Interface

Public Interface IvwStatesDataAdapter
End Interface

Public Interface IvwSaluteDataAdapter
End Interface

Public Interface IvwPrivilegesDataAdapter
End Interface

Public Interface IvwPostcodesDataAdapter
End Interface

Public Interface IvwLicensesDataAdapter
End Interface

Public Interface IvwDepartmentDataAdapter
End Interface

Public Interface IvwDefaultsDataAdapter
End Interface

''' <summary>
''' IvwcSuburbsDataAdapter is a separate type from IvwSuburbsDataAdapter; the two names differ by
''' one letter and are not interchangeable.
''' </summary>
Public Interface IvwcSuburbsDataAdapter
End Interface

Public Interface IvwCountriesDataAdapter
End Interface

Public Interface IvwContactsDataAdapter
End Interface

''' <summary>
''' None of these interfaces inherits from another, so each new adapter interface needs its own
''' entry.
''' </summary>
Public Interface IvwConfigurationsDataAdapter
End Interface
