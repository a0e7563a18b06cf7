''' <summary>
''' Declares the contracts through which the program gets and drives its data adapters.
''' IDataAdapterFactory hands out one adapter per entity through getters that take no parameters.
''' Each adapter interface declared below has the same core: Update, GetRecordCount, FillPage, three
''' Fill overloads and a FillBy lookup on the entity's own key. Several interfaces also add, for
''' each foreign-key column, a trio of GetRecordCountBy, FillPageBy and FillBy members, so a caller
''' can count, page or fully load the rows that match one value. The members share no state at this
''' level, so any order of calls, such as counting before paging, is left to callers and
''' implementing classes.
''' </summary>
Public Interface IDataAdapterFactory
	''' <summary>
	''' No getter in this factory takes an argument, so the implementing class alone decides which
	''' concrete adapter comes back and whether each call returns a new instance or a reused one. A
	''' caller cannot pass a connection, a transaction or any other context through this interface.
	''' </summary>
	Function GetavwOrderPartsDataAdapter() As IavwOrderPartsDataAdapter
	Function GetavwQuoteSummaryDataAdapter() As IavwQuoteSummaryDataAdapter
	''' <summary>
	''' GetaQuoteSummaryDataAdapter and GetavwQuoteSummaryDataAdapter differ only by prefix, and
	''' they return different interface types. Choose the one whose return type matches the members
	''' you need, because the two are not interchangeable.
	''' </summary>
	Function GetaQuoteSummaryDataAdapter() As IaQuoteSummaryDataAdapter
	Function GetavwJobPartsDataAdapter() As IavwJobPartsDataAdapter
	Function GetxUsersDataAdapter() As IxUsersDataAdapter
	Function GetxSuburbsDataAdapter() As IxSuburbsDataAdapter
	Function GetxStatusDataAdapter() As IxStatusDataAdapter
	Function GetxStatesDataAdapter() As IxStatesDataAdapter
	Function GetxSalutationDataAdapter() As IxSalutationDataAdapter
	Function GetxPrivilegesDataAdapter() As IxPrivilegesDataAdapter
	Function GetxPostcodesDataAdapter() As IxPostcodesDataAdapter
	Function GetxLicenseServerDataAdapter() As IxLicenseServerDataAdapter
	Function GetxLicensesDataAdapter() As IxLicensesDataAdapter
	Function GetxErrorLoggingDataAdapter() As IxErrorLoggingDataAdapter
	Function GetxDepartmentDataAdapter() As IxDepartmentDataAdapter
	Function GetxDefaultsDataAdapter() As IxDefaultsDataAdapter
	Function GetxCountriesDataAdapter() As IxCountriesDataAdapter
	Function GetxContactsDataAdapter() As IxContactsDataAdapter
	Function GetxConfigurationsDataAdapter() As IxConfigurationsDataAdapter
	Function GetxCompanyTypesDataAdapter() As IxCompanyTypesDataAdapter
	Function GetxCompaniesDataAdapter() As IxCompaniesDataAdapter
	Function GetxAttachmentTypeDataAdapter() As IxAttachmentTypeDataAdapter
	Function GetxAttachmentDataAdapter() As IxAttachmentDataAdapter
	Function GetxAddressTypesDataAdapter() As IxAddressTypesDataAdapter
	Function GetxAddressesDataAdapter() As IxAddressesDataAdapter
	Function GetaWorkSummaryDataAdapter() As IaWorkSummaryDataAdapter
	Function GetaWorkHoursDataAdapter() As IaWorkHoursDataAdapter
	Function GetaWeldTypesDataAdapter() As IaWeldTypesDataAdapter
	Function GetaWeldTestsDataAdapter() As IaWeldTestsDataAdapter
	Function GetaWeldsDataAdapter() As IaWeldsDataAdapter
	Function GetaWeldEmployeeLinkDataAdapter() As IaWeldEmployeeLinkDataAdapter
	Function GetaVariationsSummaryDataAdapter() As IaVariationsSummaryDataAdapter
	Function GetaVariationsDataAdapter() As IaVariationsDataAdapter
	Function GetaVariationMaterialsDataAdapter() As IaVariationMaterialsDataAdapter
	Function GetaTraceabilityDataAdapter() As IaTraceabilityDataAdapter
	Function GetaTestTypesDataAdapter() As IaTestTypesDataAdapter
	Function GetaTestsDataAdapter() As IaTestsDataAdapter
	Function GetaSpoolTestsDataAdapter() As IaSpoolTestsDataAdapter
	Function GetaSpoolsDataAdapter() As IaSpoolsDataAdapter
	Function GetaReceivedOrderDataAdapter() As IaReceivedOrderDataAdapter
	Function GetaQuoteTemplatesDataAdapter() As IaQuoteTemplatesDataAdapter
	Function GetaQuoteSectionsDataAdapter() As IaQuoteSectionsDataAdapter
	Function GetaQuotesDataAdapter() As IaQuotesDataAdapter
	Function GetaQuotePricesDataAdapter() As IaQuotePricesDataAdapter
	Function GetaQuoteMaterialsDataAdapter() As IaQuoteMaterialsDataAdapter
	Function GetaProcessesDataAdapter() As IaProcessesDataAdapter
	Function GetaProceduresDataAdapter() As IaProceduresDataAdapter
	Function GetaPassesDataAdapter() As IaPassesDataAdapter
	Function GetaPartsDataAdapter() As IaPartsDataAdapter
	Function GetaPartCategoriesDataAdapter() As IaPartCategoriesDataAdapter
	Function GetaOrderSuppliersDataAdapter() As IaOrderSuppliersDataAdapter
	Function GetaOrdersDataAdapter() As IaOrdersDataAdapter
	Function GetaOrderPartsDataAdapter() As IaOrderPartsDataAdapter
	Function GetaOrderJobsDataAdapter() As IaOrderJobsDataAdapter
	Function GetaNDTRequestDataAdapter() As IaNDTRequestDataAdapter
	Function GetaMeasureUnitsDataAdapter() As IaMeasureUnitsDataAdapter
	Function GetaMaterialsDataAdapter() As IaMaterialsDataAdapter
	Function GetaLocationsDataAdapter() As IaLocationsDataAdapter
	Function GetaJobTestsDataAdapter() As IaJobTestsDataAdapter
	Function GetaJobSectionsDataAdapter() As IaJobSectionsDataAdapter
	Function GetaJobsDataAdapter() As IaJobsDataAdapter
	Function GetaJobPartsDataAdapter() As IaJobPartsDataAdapter
	Function GetaInvoicesDataAdapter() As IaInvoicesDataAdapter
	Function GetaInventoryDataAdapter() As IaInventoryDataAdapter
	Function GetaHydroSummaryDataAdapter() As IaHydroSummaryDataAdapter
	Function GetaHydroHoursDataAdapter() As IaHydroHoursDataAdapter
	Function GetaEquipmentDataAdapter() As IaEquipmentDataAdapter
	Function GetaEmployeeProceduresDataAdapter() As IaEmployeeProceduresDataAdapter
	Function GetaContactUserLnkDataAdapter() As IaContactUserLnkDataAdapter
	Function GetaConstructionCodesDataAdapter() As IaConstructionCodesDataAdapter
	Function GetaClientSupplyDataAdapter() As IaClientSupplyDataAdapter
	Function GetaChargeTypeDataAdapter() As IaChargeTypeDataAdapter
	''' <summary>
	''' Visual Basic identifiers are case-insensitive. A new getter whose name differs from an
	''' existing one only by letter case would therefore clash with it rather than add a separate
	''' member.
	''' </summary>
	Function GetvwUsersDataAdapter() As IvwUsersDataAdapter
	Function GetvwSuburbsDataAdapter() As IvwSuburbsDataAdapter
	Function GetvwStatusDataAdapter() As IvwStatusDataAdapter
	Function GetvwStatesDataAdapter() As IvwStatesDataAdapter
	Function GetvwSaluteDataAdapter() As IvwSaluteDataAdapter
	Function GetvwPrivilegesDataAdapter() As IvwPrivilegesDataAdapter
	Function GetvwPostcodesDataAdapter() As IvwPostcodesDataAdapter
	Function GetvwLicensesDataAdapter() As IvwLicensesDataAdapter
	Function GetvwDepartmentDataAdapter() As IvwDepartmentDataAdapter
	Function GetvwDefaultsDataAdapter() As IvwDefaultsDataAdapter
	''' <summary>
	''' GetvwcSuburbsDataAdapter is a separate member from GetvwSuburbsDataAdapter above. The names
	''' differ by one letter and the return types differ, so neither can stand in for the other.
	''' </summary>
	Function GetvwcSuburbsDataAdapter() As IvwcSuburbsDataAdapter
	Function GetvwCountriesDataAdapter() As IvwCountriesDataAdapter
	Function GetvwContactsDataAdapter() As IvwContactsDataAdapter
	Function GetvwConfigurationsDataAdapter() As IvwConfigurationsDataAdapter
	Function GetvwCompanyTypesDataAdapter() As IvwCompanyTypesDataAdapter
	Function GetvwCompanyInfoContactsDataAdapter() As IvwCompanyInfoContactsDataAdapter
	Function GetvwCompaniesDataAdapter() As IvwCompaniesDataAdapter
	''' <summary>
	''' This getter is distinct from GetvwContactsDataAdapter in the same way. It has its own return
	''' interface, so code written against one does not compile against the other.
	''' </summary>
	Function GetvwcContactsDataAdapter() As IvwcContactsDataAdapter
	Function GetvwAttachmentTypeDataAdapter() As IvwAttachmentTypeDataAdapter
	Function GetvwAttachmentDataAdapter() As IvwAttachmentDataAdapter
	Function GetvwAddressTypesDataAdapter() As IvwAddressTypesDataAdapter
	Function GetvwAddressDataAdapter() As IvwAddressDataAdapter
	''' <summary>
	''' The prefix is part of both the member name and its return type. Renaming either one means
	''' changing this interface, every class that implements it and every caller.
	''' </summary>
	Function GetsLogonDataAdapter() As IsLogonDataAdapter
	Function GetsCompaniesDataAdapter() As IsCompaniesDataAdapter
	Function GetsAttachmentDataAdapter() As IsAttachmentDataAdapter
	''' <summary>
	''' GetavwWorkSummaryGetIDDataAdapter and GetavwWorkSummaryDataAdapter on the next line are
	''' distinct members with distinct return interfaces. Getters with a GetID suffix also exist for
	''' variation summary, order and hydro summary further down, each next to a getter without the
	''' suffix.
	''' </summary>
	Function GetavwWorkSummaryGetIDDataAdapter() As IavwWorkSummaryGetIDDataAdapter
	Function GetavwWorkSummaryDataAdapter() As IavwWorkSummaryDataAdapter
	Function GetavwWorkHoursDataAdapter() As IavwWorkHoursDataAdapter
	Function GetavwWeldTypeDataAdapter() As IavwWeldTypeDataAdapter
	Function GetavwWeldTestsDataAdapter() As IavwWeldTestsDataAdapter
	Function GetavwWeldsAllDataAdapter() As IavwWeldsAllDataAdapter
	Function GetavwWeldsDataAdapter() As IavwWeldsDataAdapter
	Function GetavwWeldOrderDataAdapter() As IavwWeldOrderDataAdapter
	Function GetavwWeldNumberDataAdapter() As IavwWeldNumberDataAdapter
	Function GetavwWeldIDDataAdapter() As IavwWeldIDDataAdapter
	Function GetavwWeldEmployeeLinkDataAdapter() As IavwWeldEmployeeLinkDataAdapter
	Function GetavwVariationSummaryGetIDDataAdapter() As IavwVariationSummaryGetIDDataAdapter
	Function GetavwVariationSummaryDGDataAdapter() As IavwVariationSummaryDGDataAdapter
	Function GetavwVariationSummaryDataAdapter() As IavwVariationSummaryDataAdapter
	Function GetavwVariationMaterialsDataAdapter() As IavwVariationMaterialsDataAdapter
	Function GetavwVariationMaterialCalcAmountDataAdapter() As IavwVariationMaterialCalcAmountDataAdapter
	Function GetavwVariationGetNextNumberDataAdapter() As IavwVariationGetNextNumberDataAdapter
	Function GetavwVariationDataAdapter() As IavwVariationDataAdapter
	Function GetavwTraceabilityDataAdapter() As IavwTraceabilityDataAdapter
	Function GetavwTestTypesDataAdapter() As IavwTestTypesDataAdapter
	Function GetavwTestsDataAdapter() As IavwTestsDataAdapter
	Function GetavwSpoolTestsDataAdapter() As IavwSpoolTestsDataAdapter
	Function GetavwSpoolsDataAdapter() As IavwSpoolsDataAdapter
	Function GetavwQuoteSectionsDataAdapter() As IavwQuoteSectionsDataAdapter
	Function GetavwQuoteMaterialsDataAdapter() As IavwQuoteMaterialsDataAdapter
	Function GetavwQuoteMaterialCheckDataAdapter() As IavwQuoteMaterialCheckDataAdapter
	Function GetavwQuoteCheckDataAdapter() As IavwQuoteCheckDataAdapter
	Function GetavwQuoteCategoriesDataAdapter() As IavwQuoteCategoriesDataAdapter
	Function GetavwProcessesDataAdapter() As IavwProcessesDataAdapter
	Function GetavwProceduresDataAdapter() As IavwProceduresDataAdapter
	Function GetavwPassesDataAdapter() As IavwPassesDataAdapter
	Function GetavwPartsDataAdapter() As IavwPartsDataAdapter
	Function GetavwPartCheckNumberDataAdapter() As IavwPartCheckNumberDataAdapter
	Function GetavwPartCategoryCheckDataAdapter() As IavwPartCategoryCheckDataAdapter
	Function GetavwPartCategoriesDataAdapter() As IavwPartCategoriesDataAdapter
	Function GetavwOrderSuppliersDataAdapter() As IavwOrderSuppliersDataAdapter
	Function GetavwOrdersBySupplierDataAdapter() As IavwOrdersBySupplierDataAdapter
	Function GetavwOrdersDataAdapter() As IavwOrdersDataAdapter
	Function GetavwOrderJobsDataAdapter() As IavwOrderJobsDataAdapter
	Function GetavwOrderGetIDDataAdapter() As IavwOrderGetIDDataAdapter
	Function GetavwNDTRequestDataAdapter() As IavwNDTRequestDataAdapter
	Function GetavwMeasureUnitsDataAdapter() As IavwMeasureUnitsDataAdapter
	Function GetavwMaterialsDataAdapter() As IavwMaterialsDataAdapter
	Function GetavwLocationsDataAdapter() As IavwLocationsDataAdapter
	Function GetavwJobTestsDataAdapter() As IavwJobTestsDataAdapter
	Function GetavwJobSectionsDataAdapter() As IavwJobSectionsDataAdapter
	Function GetavwJobsDataAdapter() As IavwJobsDataAdapter
	Function GetavwJobDetailsDataAdapter() As IavwJobDetailsDataAdapter
	Function GetavwInventoryDataAdapter() As IavwInventoryDataAdapter
	Function GetavwHydroSummaryGetIDDataAdapter() As IavwHydroSummaryGetIDDataAdapter
	Function GetavwHydroSummaryDataAdapter() As IavwHydroSummaryDataAdapter
	Function GetavwHydroHoursDataAdapter() As IavwHydroHoursDataAdapter
	Function GetavwEquipmentDataAdapter() As IavwEquipmentDataAdapter
	Function GetavwEmployeeProceduresDataAdapter() As IavwEmployeeProceduresDataAdapter
	Function GetavwContactUserDataAdapter() As IavwContactUserDataAdapter
	Function GetavwConstructionCodesDataAdapter() As IavwConstructionCodesDataAdapter
	Function GetavwClientSupplyDataAdapter() As IavwClientSupplyDataAdapter
	Function GetavwChargeTypeDataAdapter() As IavwChargeTypeDataAdapter
	''' <summary>
	''' Four getters in this factory carry EmployeeProcedures in their names:
	''' GetaEmployeeProceduresDataAdapter, GetavwEmployeeProceduresDataAdapter, this one and
	''' Getavwc1EmployeeProceduresDataAdapter below. Each has its own return type.
	''' </summary>
	Function GetavwcEmployeeProceduresDataAdapter() As IavwcEmployeeProceduresDataAdapter
	''' <summary>
	''' Adding a member to this interface forces every class that implements IDataAdapterFactory to
	''' supply a matching member with an Implements clause, or the project will not compile.
	''' Removing a member breaks every caller that uses it.
	''' </summary>
	Function Getavwc1EmployeeProceduresDataAdapter() As Iavwc1EmployeeProceduresDataAdapter
End Interface

''' <summary>
''' Update accepts any Data.DataSet, while every read member except the untyped Fill overload takes
''' the entity's own typed dataset. The compiler therefore checks the dataset type on those reads
''' but not on Update. This interface has no foreign-key members; its only keyed reads use
''' ChargeTypeID.
''' </summary>
Public Interface IaChargeTypeDataAdapter
    ''' <summary>
    ''' Data.DataSet is a class, so passing it ByVal gives the adapter a reference to the caller's
    ''' own dataset, not a copy. Any change the adapter makes to that object is visible to the
    ''' caller after the call returns.
    ''' </summary>
    Function Update(ByVal dataSet As Data.DataSet) As Integer
    ''' <summary>
    ''' The count is an Integer, the same type as startRow and maxRows in FillPage, so it feeds
    ''' directly into page arithmetic. For example, 45 rows with maxRows of 20 give (45 + 20 - 1) \
    ''' 20 = 3 pages. An Integer count cannot go above 2,147,483,647, although row keys in this file
    ''' are Long.
    ''' </summary>
    Function GetRecordCount() As Integer
    ''' <summary>
    ''' startRow and maxRows are Integer, while every key parameter in this file is Long. Passing a
    ''' Long variable as startRow is a narrowing conversion, which Option Strict On rejects at
    ''' compile time.
    ''' </summary>
    Function FillPage(ByVal dataSet As aChargeTypeDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer) As Integer
    ''' <summary>
    ''' The compiler chooses between this Fill and Fill(aChargeTypeDataSet) by the argument's
    ''' declared type, not its runtime type. A variable declared As Data.DataSet binds here even
    ''' when it holds a charge-type dataset at run time.
    ''' </summary>
    Function Fill(ByVal dataSet As Data.DataSet) As Integer
    ''' <summary>
    ''' Returns Boolean, whereas the Fill overload with the same two parameters returns Integer.
    ''' Visual Basic cannot overload on return type alone, so the two signatures need different
    ''' names. When using this member, test the Boolean result instead of expecting a count.
    ''' </summary>
    Function FillByChargeTypeID(ByVal dataSet As aChargeTypeDataSet, _
          ByVal chargeTypeID As Long) As Boolean
    ''' <summary>
    ''' When the argument is declared as aChargeTypeDataSet, this overload wins over
    ''' Fill(Data.DataSet), because an exact type match is preferred to any conversion.
    ''' </summary>
    Function Fill(ByVal dataSet As aChargeTypeDataSet) As Integer
    ''' <summary>
    ''' Takes the same parameters as FillByChargeTypeID but returns an Integer. Callers pick between
    ''' the two by the result type they want, not by what they pass.
    ''' </summary>
    Function Fill(ByVal dataSet As aChargeTypeDataSet, _
            ByVal chargeTypeID As Long) As Integer
End Interface

''' <summary>
''' Adds a JobID trio. GetRecordCountByJobID, FillPageByJobID and FillByJobID all take the same
''' jobID, so a caller can count, page or load one job's rows. A paged view that sizes itself from
''' the count relies on the paging member filtering by the same rule.
''' </summary>
Public Interface IaClientSupplyDataAdapter
    Function Update(ByVal dataSet As Data.DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aClientSupplyDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As Data.DataSet) As Integer
    ''' <summary>
    ''' This member receives no dataset, so it returns only a number and does not fill any rows into
    ''' a caller's dataset.
    ''' </summary>
    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
    ''' <summary>
    ''' The filter key comes before startRow and maxRows. Because jobID is Long and the paging
    ''' values are Integer, putting a Long into a paging slot is caught under Option Strict On.
    ''' Swapping startRow and maxRows, both Integer, is not caught.
    ''' </summary>
    Function FillPageByJobID(ByVal dataSet As aClientSupplyDataSet, _
        ByVal jobID As Long, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer
    ''' <summary>
    ''' Here FillByJobID returns an Integer because JobID filters client-supply rows. In
    ''' IaJobsDataAdapter the member with the same name returns Boolean, as the lookup by that
    ''' interface's own key.
    ''' </summary>
    Function FillByJobID(ByVal dataSet As aClientSupplyDataSet, _
        ByVal jobID As Long) As Integer
    ''' <summary>
    ''' Boolean lookup by this interface's own key. It follows the same Boolean-versus-Integer split
    ''' as FillByChargeTypeID and the typed Fill overload with a key.
    ''' </summary>
    Function FillByClientSupplyID(ByVal dataSet As aClientSupplyDataSet, _
          ByVal clientSupplyID As Long) As Boolean
    Function Fill(ByVal dataSet As aClientSupplyDataSet) As Integer
    Function Fill(ByVal dataSet As aClientSupplyDataSet, _
            ByVal clientSupplyID As Long) As Integer
End Interface

''' <summary>
''' Only the common core, with no filter members. FillByConstructionCodeID here is the Boolean
''' own-key lookup, whereas IaJobsDataAdapter declares an Integer-returning FillByConstructionCodeID
''' that filters jobs by this key.
''' </summary>
Public Interface IaConstructionCodesDataAdapter
    Function Update(ByVal dataSet As Data.DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aConstructionCodesDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As Data.DataSet) As Integer
    Function FillByConstructionCodeID(ByVal dataSet As aConstructionCodesDataSet, _
          ByVal constructionCodeID As Long) As Boolean
    Function Fill(ByVal dataSet As aConstructionCodesDataSet) As Integer
    Function Fill(ByVal dataSet As aConstructionCodesDataSet, _
            ByVal constructionCodeID As Long) As Integer
End Interface

''' <summary>
''' Has two independent filter trios, one by ContactID and one by UserID. A paged list filtered by
''' contact must size itself with GetRecordCountByContactID, not with the user count or the
''' unfiltered GetRecordCount.
''' </summary>
Public Interface IaContactUserLnkDataAdapter
    Function Update(ByVal dataSet As Data.DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aContactUserLnkDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As Data.DataSet) As Integer
    Function GetRecordCountByContactID(ByVal contactID As Long) As Integer
    Function FillPageByContactID(ByVal dataSet As aContactUserLnkDataSet, _
        ByVal contactID As Long, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer
    Function FillByContactID(ByVal dataSet As aContactUserLnkDataSet, _
        ByVal contactID As Long) As Integer
    ''' <summary>
    ''' The UserID trio mirrors the ContactID trio above: same order of parameters, same result
    ''' types, with its own count.
    ''' </summary>
    Function GetRecordCountByUserID(ByVal userID As Long) As Integer
    Function FillPageByUserID(ByVal dataSet As aContactUserLnkDataSet, _
        ByVal userID As Long, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer
    Function FillByUserID(ByVal dataSet As aContactUserLnkDataSet, _
        ByVal userID As Long) As Integer
    ''' <summary>
    ''' The own-key lookup is named FillByContactUserID, which does not repeat the interface's Lnk
    ''' spelling. Call it by the name as declared.
    ''' </summary>
    Function FillByContactUserID(ByVal dataSet As aContactUserLnkDataSet, _
          ByVal contactUserID As Long) As Boolean
    Function Fill(ByVal dataSet As aContactUserLnkDataSet) As Integer
    Function Fill(ByVal dataSet As aContactUserLnkDataSet, _
            ByVal contactUserID As Long) As Integer
End Interface

''' <summary>
''' Filters by ContactID and by ProcedureID. The ProcedureID filter here returns Integer, whereas
''' IaProceduresDataAdapter declares a FillByProcedureID of the same name that returns Boolean for
''' its own key.
''' </summary>
Public Interface IaEmployeeProceduresDataAdapter
    Function Update(ByVal dataSet As Data.DataSet) As Integer
    Function GetRecordCount() As Integer
    Function FillPage(ByVal dataSet As aEmployeeProceduresDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer) As Integer
    Function Fill(ByVal dataSet As Data.DataSet) As Integer
    Function GetRecordCountByContactID(ByVal contactID As Long) As Integer
    Function FillPageByContactID(ByVal dataSet As aEmployeeProceduresDataSet, _
        ByVal contactID As Long, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer
    Function FillByContactID(ByVal dataSet As aEmployeeProceduresDataSet, _
        ByVal contactID As Long) As Integer
    Function GetRecordCountByProcedureID(ByVal procedureID As Long) As Integer
    Function FillPageByProcedureID(ByVal dataSet As aEmployeeProceduresDataSet, _
        ByVal procedureID As Long, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer
    Function FillByProcedureID(ByVal dataSet As aEmployeeProceduresDataSet, _
        ByVal procedureID As Long) As Integer
    Function FillByEmployeeProcedureID(ByVal dataSet As aEmployeeProceduresDataSet, _
          ByVal employeeProcedureID As Long) As Boolean
    Function Fill(ByVal dataSet As aEmployeeProceduresDataSet) As Integer
    Function Fill(ByVal dataSet As aEmployeeProceduresDataSet, _
            ByVal employeeProcedureID As Long) As Integer
	End Interface
	
	''' <summary>
	''' Only the common core. Both keyed reads, the Boolean FillByEquipmentID and the Integer Fill
	''' overload, take an EquipmentID.
	''' </summary>
	Public Interface IaEquipmentDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aEquipmentDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByEquipmentID(ByVal dataSet As aEquipmentDataSet, _
	          ByVal equipmentID As Long) As Boolean
	    Function Fill(ByVal dataSet As aEquipmentDataSet) As Integer
	    Function Fill(ByVal dataSet As aEquipmentDataSet, _
	            ByVal equipmentID As Long) As Integer
	End Interface

	''' <summary>
	''' Has the same members as IaHydroSummaryDataAdapter below, filtered by JobID and ChargeTypeID,
	''' but each read names a different typed dataset. A class implementing both interfaces
	''' therefore needs a separate method for each read member.
	''' </summary>
	Public Interface IaHydroHoursDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aHydroHoursDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
	    Function FillPageByJobID(ByVal dataSet As aHydroHoursDataSet, _
	        ByVal jobID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByJobID(ByVal dataSet As aHydroHoursDataSet, _
	        ByVal jobID As Long) As Integer
	    ''' <summary>
	    ''' The ChargeTypeID filter here returns Integer, while FillByChargeTypeID in
	    ''' IaChargeTypeDataAdapter, the own-key lookup, returns Boolean.
	    ''' </summary>
	    Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
	    Function FillPageByChargeTypeID(ByVal dataSet As aHydroHoursDataSet, _
	        ByVal chargeTypeID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByChargeTypeID(ByVal dataSet As aHydroHoursDataSet, _
	        ByVal chargeTypeID As Long) As Integer
	    ''' <summary>
	    ''' Boolean lookup by this interface's own key, declared after the two filter trios.
	    ''' </summary>
	    Function FillByHydroHourID(ByVal dataSet As aHydroHoursDataSet, _
	          ByVal hydroHourID As Long) As Boolean
	    Function Fill(ByVal dataSet As aHydroHoursDataSet) As Integer
	    Function Fill(ByVal dataSet As aHydroHoursDataSet, _
	            ByVal hydroHourID As Long) As Integer
	End Interface

	''' <summary>
	''' Filters by JobID and ChargeTypeID, with an own-key lookup by HydroSummaryID. Its signatures
	''' match IaHydroHoursDataAdapter except for the dataset type and key name.
	''' </summary>
	Public Interface IaHydroSummaryDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aHydroSummaryDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
	    Function FillPageByJobID(ByVal dataSet As aHydroSummaryDataSet, _
	        ByVal jobID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByJobID(ByVal dataSet As aHydroSummaryDataSet, _
	        ByVal jobID As Long) As Integer
	    Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
	    Function FillPageByChargeTypeID(ByVal dataSet As aHydroSummaryDataSet, _
	        ByVal chargeTypeID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByChargeTypeID(ByVal dataSet As aHydroSummaryDataSet, _
	        ByVal chargeTypeID As Long) As Integer
	    Function FillByHydroSummaryID(ByVal dataSet As aHydroSummaryDataSet, _
	          ByVal hydroSummaryID As Long) As Boolean
	    Function Fill(ByVal dataSet As aHydroSummaryDataSet) As Integer
	    Function Fill(ByVal dataSet As aHydroSummaryDataSet, _
	            ByVal hydroSummaryID As Long) As Integer
	End Interface

	''' <summary>
	''' Filtered by LocationID and by PartID. Both names are also the own-key lookups of
	''' IaLocationsDataAdapter and IaPartsDataAdapter, where they return Boolean instead of the
	''' Integer declared here.
	''' </summary>
	Public Interface IaInventoryDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aInventoryDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    ''' <summary>
	    ''' The count for one location is separate from the unfiltered GetRecordCount, so paging
	    ''' with FillPageByLocationID should use this count.
	    ''' </summary>
	    Function GetRecordCountByLocationID(ByVal locationID As Long) As Integer
	    Function FillPageByLocationID(ByVal dataSet As aInventoryDataSet, _
	        ByVal locationID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByLocationID(ByVal dataSet As aInventoryDataSet, _
	        ByVal locationID As Long) As Integer
	    Function GetRecordCountByPartID(ByVal partID As Long) As Integer
	    Function FillPageByPartID(ByVal dataSet As aInventoryDataSet, _
	        ByVal partID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByPartID(ByVal dataSet As aInventoryDataSet, _
	        ByVal partID As Long) As Integer
	    Function FillByInventoryID(ByVal dataSet As aInventoryDataSet, _
	          ByVal inventoryID As Long) As Boolean
	    Function Fill(ByVal dataSet As aInventoryDataSet) As Integer
	    Function Fill(ByVal dataSet As aInventoryDataSet, _
	            ByVal inventoryID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. The sole keyed reads take an InvoiceID.
	''' </summary>
	Public Interface IaInvoicesDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aInvoicesDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByInvoiceID(ByVal dataSet As aInvoicesDataSet, _
	          ByVal invoiceID As Long) As Boolean
	    Function Fill(ByVal dataSet As aInvoicesDataSet) As Integer
	    Function Fill(ByVal dataSet As aInvoicesDataSet, _
	            ByVal invoiceID As Long) As Integer
	End Interface

	''' <summary>
	''' Has JobID and PartID trios. No member filters by both at once, so narrowing to one job and
	''' part needs one filter call followed by selection on the caller's side.
	''' </summary>
	Public Interface IaJobPartsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aJobPartsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
	    Function FillPageByJobID(ByVal dataSet As aJobPartsDataSet, _
	        ByVal jobID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByJobID(ByVal dataSet As aJobPartsDataSet, _
	        ByVal jobID As Long) As Integer
	    Function GetRecordCountByPartID(ByVal partID As Long) As Integer
	    Function FillPageByPartID(ByVal dataSet As aJobPartsDataSet, _
	        ByVal partID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByPartID(ByVal dataSet As aJobPartsDataSet, _
	        ByVal partID As Long) As Integer
	    Function FillByJobPartID(ByVal dataSet As aJobPartsDataSet, _
	          ByVal jobPartID As Long) As Boolean
	    Function Fill(ByVal dataSet As aJobPartsDataSet) As Integer
	    Function Fill(ByVal dataSet As aJobPartsDataSet, _
	            ByVal jobPartID As Long) As Integer
	End Interface

	''' <summary>
	''' One JobID trio, plus the own-key lookup by JobSectionID.
	''' </summary>
	Public Interface IaJobSectionsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aJobSectionsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
	    Function FillPageByJobID(ByVal dataSet As aJobSectionsDataSet, _
	        ByVal jobID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByJobID(ByVal dataSet As aJobSectionsDataSet, _
	        ByVal jobID As Long) As Integer
	    Function FillByJobSectionID(ByVal dataSet As aJobSectionsDataSet, _
	          ByVal jobSectionID As Long) As Boolean
	    Function Fill(ByVal dataSet As aJobSectionsDataSet) As Integer
	    Function Fill(ByVal dataSet As aJobSectionsDataSet, _
	            ByVal jobSectionID As Long) As Integer
	End Interface

	''' <summary>
	''' JobID and TestID trios. As elsewhere, the own-key FillByJobTestID returns Boolean while the
	''' filter members return Integer.
	''' </summary>
	Public Interface IaJobTestsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aJobTestsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
	    Function FillPageByJobID(ByVal dataSet As aJobTestsDataSet, _
	        ByVal jobID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByJobID(ByVal dataSet As aJobTestsDataSet, _
	        ByVal jobID As Long) As Integer
	    Function GetRecordCountByTestID(ByVal testID As Long) As Integer
	    Function FillPageByTestID(ByVal dataSet As aJobTestsDataSet, _
	        ByVal testID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByTestID(ByVal dataSet As aJobTestsDataSet, _
	        ByVal testID As Long) As Integer
	    Function FillByJobTestID(ByVal dataSet As aJobTestsDataSet, _
	          ByVal jobTestID As Long) As Boolean
	    Function Fill(ByVal dataSet As aJobTestsDataSet) As Integer
	    Function Fill(ByVal dataSet As aJobTestsDataSet, _
	            ByVal jobTestID As Long) As Integer
	End Interface

	''' <summary>
	''' Has the most filters in this file: four trios, by CompanyID, MaterialID, ConstructionCodeID
	''' and StatusID. Here FillByJobID is the Boolean own-key lookup, unlike the Integer FillByJobID
	''' filters in the job-child adapters above.
	''' </summary>
	Public Interface IaJobsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aJobsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByCompanyID(ByVal companyID As Long) As Integer
	    Function FillPageByCompanyID(ByVal dataSet As aJobsDataSet, _
	        ByVal companyID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByCompanyID(ByVal dataSet As aJobsDataSet, _
	        ByVal companyID As Long) As Integer
	    Function GetRecordCountByMaterialID(ByVal materialID As Long) As Integer
	    Function FillPageByMaterialID(ByVal dataSet As aJobsDataSet, _
	        ByVal materialID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByMaterialID(ByVal dataSet As aJobsDataSet, _
	        ByVal materialID As Long) As Integer
	    ''' <summary>
	    ''' Every filter count takes a Long key and returns an Integer. A count for one construction
	    ''' code therefore has the same upper limit as the unfiltered count.
	    ''' </summary>
	    Function GetRecordCountByConstructionCodeID(ByVal constructionCodeID As Long) As Integer
	    Function FillPageByConstructionCodeID(ByVal dataSet As aJobsDataSet, _
	        ByVal constructionCodeID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByConstructionCodeID(ByVal dataSet As aJobsDataSet, _
	        ByVal constructionCodeID As Long) As Integer
	    Function GetRecordCountByStatusID(ByVal statusID As Long) As Integer
	    Function FillPageByStatusID(ByVal dataSet As aJobsDataSet, _
	        ByVal statusID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByStatusID(ByVal dataSet As aJobsDataSet, _
	        ByVal statusID As Long) As Integer
	    ''' <summary>
	    ''' This FillByJobID has the same name as the filter members in IaClientSupplyDataAdapter,
	    ''' IaHydroHoursDataAdapter and others. Its Boolean result is what marks it as the lookup by
	    ''' this interface's own key.
	    ''' </summary>
	    Function FillByJobID(ByVal dataSet As aJobsDataSet, _
	          ByVal jobID As Long) As Boolean
	    Function Fill(ByVal dataSet As aJobsDataSet) As Integer
	    Function Fill(ByVal dataSet As aJobsDataSet, _
	            ByVal jobID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. FillByLocationID returns Boolean here but Integer in
	''' IaInventoryDataAdapter, where it filters by location.
	''' </summary>
	Public Interface IaLocationsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aLocationsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByLocationID(ByVal dataSet As aLocationsDataSet, _
	          ByVal locationID As Long) As Boolean
	    Function Fill(ByVal dataSet As aLocationsDataSet) As Integer
	    Function Fill(ByVal dataSet As aLocationsDataSet, _
	            ByVal locationID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. FillByMaterialID returns Boolean here but Integer in
	''' IaJobsDataAdapter, where it filters jobs.
	''' </summary>
	Public Interface IaMaterialsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aMaterialsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByMaterialID(ByVal dataSet As aMaterialsDataSet, _
	          ByVal materialID As Long) As Boolean
	    Function Fill(ByVal dataSet As aMaterialsDataSet) As Integer
	    Function Fill(ByVal dataSet As aMaterialsDataSet, _
	            ByVal materialID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. FillByMeasureUnitID returns Boolean here but Integer in
	''' IaPartsDataAdapter, where it filters parts.
	''' </summary>
	Public Interface IaMeasureUnitsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aMeasureUnitsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByMeasureUnitID(ByVal dataSet As aMeasureUnitsDataSet, _
	          ByVal measureUnitID As Long) As Boolean
	    Function Fill(ByVal dataSet As aMeasureUnitsDataSet) As Integer
	    Function Fill(ByVal dataSet As aMeasureUnitsDataSet, _
	            ByVal measureUnitID As Long) As Integer
	End Interface

	''' <summary>
	''' One WeldID trio. The own-key parameter is named nDTRequestID, which matters to callers that
	''' pass arguments by name.
	''' </summary>
	Public Interface IaNDTRequestDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aNDTRequestDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByWeldID(ByVal weldID As Long) As Integer
	    Function FillPageByWeldID(ByVal dataSet As aNDTRequestDataSet, _
	        ByVal weldID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByWeldID(ByVal dataSet As aNDTRequestDataSet, _
	        ByVal weldID As Long) As Integer
	    Function FillByNDTRequestID(ByVal dataSet As aNDTRequestDataSet, _
	          ByVal nDTRequestID As Long) As Boolean
	    Function Fill(ByVal dataSet As aNDTRequestDataSet) As Integer
	    Function Fill(ByVal dataSet As aNDTRequestDataSet, _
	            ByVal nDTRequestID As Long) As Integer
	End Interface

	''' <summary>
	''' OrderID and JobID trios. The own-key lookup is FillByOrderJobsID, which keeps the plural of
	''' the interface name.
	''' </summary>
	Public Interface IaOrderJobsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aOrderJobsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByOrderID(ByVal orderID As Long) As Integer
	    Function FillPageByOrderID(ByVal dataSet As aOrderJobsDataSet, _
	        ByVal orderID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByOrderID(ByVal dataSet As aOrderJobsDataSet, _
	        ByVal orderID As Long) As Integer
	    Function GetRecordCountByJobID(ByVal jobID As Long) As Integer
	    Function FillPageByJobID(ByVal dataSet As aOrderJobsDataSet, _
	        ByVal jobID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByJobID(ByVal dataSet As aOrderJobsDataSet, _
	        ByVal jobID As Long) As Integer
	    Function FillByOrderJobsID(ByVal dataSet As aOrderJobsDataSet, _
	          ByVal orderJobsID As Long) As Boolean
	    Function Fill(ByVal dataSet As aOrderJobsDataSet) As Integer
	    Function Fill(ByVal dataSet As aOrderJobsDataSet, _
	            ByVal orderJobsID As Long) As Integer
	End Interface

	''' <summary>
	''' OrderID and PartID trios, each with its own count for paging.
	''' </summary>
	Public Interface IaOrderPartsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aOrderPartsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByOrderID(ByVal orderID As Long) As Integer
	    Function FillPageByOrderID(ByVal dataSet As aOrderPartsDataSet, _
	        ByVal orderID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByOrderID(ByVal dataSet As aOrderPartsDataSet, _
	        ByVal orderID As Long) As Integer
	    Function GetRecordCountByPartID(ByVal partID As Long) As Integer
	    Function FillPageByPartID(ByVal dataSet As aOrderPartsDataSet, _
	        ByVal partID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByPartID(ByVal dataSet As aOrderPartsDataSet, _
	        ByVal partID As Long) As Integer
	    Function FillByOrderPartID(ByVal dataSet As aOrderPartsDataSet, _
	          ByVal orderPartID As Long) As Boolean
	    Function Fill(ByVal dataSet As aOrderPartsDataSet) As Integer
	    Function Fill(ByVal dataSet As aOrderPartsDataSet, _
	            ByVal orderPartID As Long) As Integer
	End Interface

	''' <summary>
	''' One OrderID trio. The own-key lookup FillByOrderSuppliersID keeps the plural of the
	''' interface name.
	''' </summary>
	Public Interface IaOrderSuppliersDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aOrderSuppliersDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByOrderID(ByVal orderID As Long) As Integer
	    Function FillPageByOrderID(ByVal dataSet As aOrderSuppliersDataSet, _
	        ByVal orderID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByOrderID(ByVal dataSet As aOrderSuppliersDataSet, _
	        ByVal orderID As Long) As Integer
	    Function FillByOrderSuppliersID(ByVal dataSet As aOrderSuppliersDataSet, _
	          ByVal orderSuppliersID As Long) As Boolean
	    Function Fill(ByVal dataSet As aOrderSuppliersDataSet) As Integer
	    Function Fill(ByVal dataSet As aOrderSuppliersDataSet, _
	            ByVal orderSuppliersID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. FillByOrderID returns Boolean here, whereas the members of the same
	''' name in IaOrderJobsDataAdapter, IaOrderPartsDataAdapter and IaOrderSuppliersDataAdapter
	''' return Integer as filters.
	''' </summary>
	Public Interface IaOrdersDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aOrdersDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByOrderID(ByVal dataSet As aOrdersDataSet, _
	          ByVal orderID As Long) As Boolean
	    Function Fill(ByVal dataSet As aOrdersDataSet) As Integer
	    Function Fill(ByVal dataSet As aOrdersDataSet, _
	            ByVal orderID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. FillByPartCategoryID returns Boolean here but Integer in
	''' IaPartsDataAdapter, where it filters parts.
	''' </summary>
	Public Interface IaPartCategoriesDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aPartCategoriesDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByPartCategoryID(ByVal dataSet As aPartCategoriesDataSet, _
	          ByVal partCategoryID As Long) As Boolean
	    Function Fill(ByVal dataSet As aPartCategoriesDataSet) As Integer
	    Function Fill(ByVal dataSet As aPartCategoriesDataSet, _
	            ByVal partCategoryID As Long) As Integer
	End Interface

	''' <summary>
	''' MeasureUnitID and PartCategoryID trios. FillByPartID returns Boolean here, but Integer in
	''' IaInventoryDataAdapter, IaJobPartsDataAdapter and IaOrderPartsDataAdapter.
	''' </summary>
	Public Interface IaPartsDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aPartsDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCountByMeasureUnitID(ByVal measureUnitID As Long) As Integer
	    Function FillPageByMeasureUnitID(ByVal dataSet As aPartsDataSet, _
	        ByVal measureUnitID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByMeasureUnitID(ByVal dataSet As aPartsDataSet, _
	        ByVal measureUnitID As Long) As Integer
	    Function GetRecordCountByPartCategoryID(ByVal partCategoryID As Long) As Integer
	    Function FillPageByPartCategoryID(ByVal dataSet As aPartsDataSet, _
	        ByVal partCategoryID As Long, _
	        ByVal startRow As Integer, _
	        ByVal maxRows As Integer) As Integer
	    Function FillByPartCategoryID(ByVal dataSet As aPartsDataSet, _
	        ByVal partCategoryID As Long) As Integer
	    Function FillByPartID(ByVal dataSet As aPartsDataSet, _
	          ByVal partID As Long) As Boolean
	    Function Fill(ByVal dataSet As aPartsDataSet) As Integer
	    Function Fill(ByVal dataSet As aPartsDataSet, _
	            ByVal partID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. Both keyed reads take a PassID.
	''' </summary>
	Public Interface IaPassesDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aPassesDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByPassID(ByVal dataSet As aPassesDataSet, _
	          ByVal passID As Long) As Boolean
	    Function Fill(ByVal dataSet As aPassesDataSet) As Integer
	    Function Fill(ByVal dataSet As aPassesDataSet, _
	            ByVal passID As Long) As Integer
	End Interface

	''' <summary>
	''' Only the common core. FillByProcedureID returns Boolean here but Integer in
	''' IaEmployeeProceduresDataAdapter, where it filters by procedure.
	''' </summary>
	Public Interface IaProceduresDataAdapter
	    Function Update(ByVal dataSet As Data.DataSet) As Integer
	    Function GetRecordCount() As Integer
	    Function FillPage(ByVal dataSet As aProceduresDataSet, _
	            ByVal startRow As Integer, _
	            ByVal maxRows As Integer) As Integer
	    Function Fill(ByVal dataSet As Data.DataSet) As Integer
	    Function FillByProcedureID(ByVal dataSet As aProceduresDataSet, _
	          ByVal procedureID As Long) As Boolean
	    Function Fill(ByVal dataSet As aProceduresDataSet) As Integer
	    Function Fill(ByVal dataSet As aProceduresDataSet, _
	            ByVal procedureID As Long) As Integer
	End Interface
