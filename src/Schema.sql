-- The tables that the library's SQL reads and writes, for the SQLite database that the
-- stand-in runtime in stubs/ opens. Keys are identity columns; foreign keys mirror the
-- adapters' parent and still-referenced checks.

-- Processes
CREATE TABLE [aProcesses] (
    [ProcessID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ProcessDescription] VARCHAR(250),
    [ProcessIsActive] BIT
);


-- Jobs, clients and contacts
CREATE TABLE [xCompanies] (
    [CompanyID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [CompanyCode] VARCHAR(250),
    [CompanyName] VARCHAR(250),
    [CompanyABN] VARCHAR(250),
    [CompanyDate] DATETIME,
    [CompanyIsActive] BIT,
    [CompanyNote] VARCHAR(250),
    [CompanyWebsite] VARCHAR(250),
    [CompanyEmail] VARCHAR(250),
    [CompanyTypeID] BIGINT
);

CREATE TABLE [xDepartment] (
    [DepartmentID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [DepartmentName] VARCHAR(250)
);

CREATE TABLE [xContacts] (
    [ContactID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ContactFirstName] VARCHAR(250),
    [ContactLastName] VARCHAR(250),
    [ContactPhone1] VARCHAR(250),
    [ContactMobile] VARCHAR(250),
    [ContactFax] VARCHAR(250),
    [ContactEmail] VARCHAR(250),
    [ContactPosition] VARCHAR(250),
    [DepartmentID] BIGINT,
    [CompanyID] BIGINT
);

CREATE TABLE [xStatus] (
    [StatusID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [StatusName] VARCHAR(250)
);

CREATE TABLE [xUsers] (
    [UserID] INTEGER PRIMARY KEY AUTOINCREMENT
);

CREATE TABLE [aJobs] (
    [JobID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [JobNumber] VARCHAR(250),
    [JobRevision] VARCHAR(250),
    [JobOrderNumber] VARCHAR(250),
    [JobDescription] VARCHAR(250),
    [JobDate] DATETIME,
    [JobNote] VARCHAR(250),
    [JobContactID] INT,
    [JobPhone] VARCHAR(250),
    [JobEmail] VARCHAR(250),
    [SupervisorID] INT,
    [JobRequestSurfaceTest] BIT,
    [JobSurfaceTestType] VARCHAR(250),
    [JobRequestHydroTest] BIT,
    [JobHydroTestType] VARCHAR(250),
    [StatusID] BIGINT,
    [ConstructionCodeID] BIGINT,
    [MaterialID] BIGINT,
    [CompanyID] BIGINT,
    FOREIGN KEY ([ConstructionCodeID]) REFERENCES [aConstructionCodes] ([ConstructionCodeID]),
    FOREIGN KEY ([MaterialID]) REFERENCES [aMaterials] ([MaterialID]),
    FOREIGN KEY ([StatusID]) REFERENCES [xStatus] ([StatusID]),
    FOREIGN KEY ([CompanyID]) REFERENCES [xCompanies] ([CompanyID])
);

CREATE TABLE [aJobSections] (
    [JobSectionID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [JobSectionDescription] VARCHAR(250),
    [JobSectionSelect] BIT,
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aJobParts] (
    [JobPartID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [JobPartHeatNumber] VARCHAR(250),
    [JobPartHeatCertificate] VARCHAR(250),
    [JobPartCertificateIndex] VARCHAR(250),
    [JobPartBatchNumber] VARCHAR(250),
    [JobPartIsReceived] BIT,
    [JobPartIsCancelled] BIT,
    [JobPartDispatchNumber] VARCHAR(250),
    [JobPartIsStore] BIT,
    [JobPartWeld1] BIGINT,
    [JobPartWeld2] BIGINT,
    [JobPartWeld3] BIGINT,
    [JobPartWeld4] BIGINT,
    [JobPartWeld5] BIGINT,
    [JobPartIsOrdered] BIT,
    [JobPartIsInvoiced] BIT,
    [JobPartLength] DECIMAL(18,4),
    [JobPartIsClientSupplied] BIT,
    [JobPartSpoolID] BIGINT,
    [JobPartOrderID] BIGINT,
    [JobPartInvoiceID] BIGINT,
    [PartID] BIGINT,
    [JobID] BIGINT,
    FOREIGN KEY ([PartID]) REFERENCES [aParts] ([PartID]),
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aJobTests] (
    [JobTestID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [JobTestPercentage] DECIMAL(18,4),
    [TestID] BIGINT,
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID]),
    FOREIGN KEY ([TestID]) REFERENCES [aTests] ([TestID])
);

CREATE TABLE [aClientSupply] (
    [ClientSupplyID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ClientSupplySupplier] VARCHAR(250),
    [ClientSupplyDate] DATETIME,
    [ClientSupplyDeliveryDocket] VARCHAR(250),
    [ClientSupplyInvoiceNo] VARCHAR(250),
    [ClientSupplyPartNumber] VARCHAR(250),
    [ClientSupplyPartDescription] VARCHAR(250),
    [ClientSupplyHeatNumber] VARCHAR(250),
    [ClientSupplyQuantity] DECIMAL(18,4),
    [ClientSupplyQuantityUsed] DECIMAL(18,4),
    [ClientSupplyIsReturn] BIT,
    [ClientSupplyReturnDate] DATETIME,
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aContactUserLnk] (
    [ContactUserID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ContactID] BIGINT,
    [UserID] BIGINT,
    FOREIGN KEY ([ContactID]) REFERENCES [xContacts] ([ContactID]),
    FOREIGN KEY ([UserID]) REFERENCES [xUsers] ([UserID])
);

-- Reference lists
CREATE TABLE [aConstructionCodes] (
    [ConstructionCodeID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ConstructionCodeDescription] VARCHAR(100)
);

CREATE TABLE [aChargeType] (
    [ChargeTypeID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ChargeTypeDescription] VARCHAR(250),
    [ChargeTypeRate] DECIMAL(18,4),
    [ChargeTypeHyRate] DECIMAL(18,4),
    [ChargeTypeGroup] VARCHAR(250),
    [ChargeTypeOrder] INT,
    [ChargeTypeCategory] VARCHAR(250)
);

CREATE TABLE [aEquipment] (
    [EquipmentID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [EquipmentCode] VARCHAR(250),
    [EquipmentDescription] VARCHAR(250),
    [EquipmentIsActive] BIT,
    [EquipmentRate] DECIMAL(18,4)
);

CREATE TABLE [aMaterials] (
    [MaterialID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [MaterialDescription] VARCHAR(100)
);

CREATE TABLE [aMeasureUnits] (
    [MeasureUnitID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [MeasureUnitDescription] VARCHAR(250)
);

CREATE TABLE [aLocations] (
    [LocationID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [LocationDescription] VARCHAR(250)
);

-- Spools, welds and NDT
CREATE TABLE [aSpools] (
    [SpoolID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [SpoolNumber] VARCHAR(250),
    [SpoolDate] DATETIME,
    [SpoolNote] VARCHAR(250),
    [SpoolStatusID] BIGINT,
    [SpoolRevision] VARCHAR(250),
    [SpoolDrawing] VARCHAR(250),
    [SpoolIsHydroRequired] BIT,
    [SpoolHydroType] VARCHAR(250),
    [SpoolIsSurfaceRequired] BIT,
    [SpoolSurfaceType] VARCHAR(250),
    [SpoolIsPWHTRequired] BIT,
    [SpoolPWHTType] VARCHAR(250),
    [SpoolCompletedDate] DATETIME,
    [SpoolHasHistory] BIT,
    [SpoolIsVisualCheck] BIT,
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aSpoolTests] (
    [SpoolTestID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [TestID] BIGINT,
    [SpoolID] BIGINT,
    FOREIGN KEY ([SpoolID]) REFERENCES [aSpools] ([SpoolID]),
    FOREIGN KEY ([TestID]) REFERENCES [aTests] ([TestID])
);

CREATE TABLE [aWeldTypes] (
    [WeldTypeID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [WeldTypeDescription] VARCHAR(250)
);

CREATE TABLE [aWelds] (
    [WeldID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [WeldNumber] VARCHAR(250),
    [WeldDate] DATETIME,
    [WeldNote] VARCHAR(250),
    [WeldStatus] BIGINT,
    [WeldHasHistory] BIT,
    [WeldIsActive] BIT,
    [WeldCompleteDate] DATETIME,
    [WeldIsInspected] BIT,
    [WeldInspectedDate] DATETIME,
    [WeldIsNDTRequired] BIT,
    [WeldNDTID] BIGINT,
    [WeldNDTReportLocation] VARCHAR(250),
    [WeldNDTReportName] VARCHAR(250),
    [WeldNDTResultPass] BIT,
    [WeldNDTResultDNC] BIT,
    [WeldDrawing] VARCHAR(250),
    [WeldProcessID] BIGINT,
    [WeldProcedureID] BIGINT,
    [WeldPart1ID] BIGINT,
    [WeldPart1Description] VARCHAR(250),
    [WeldPart1HeatNumber] VARCHAR(250),
    [WeldPart1HeatCert] VARCHAR(250),
    [WeldPart1Index] INT,
    [WeldPart1BatchNumber] VARCHAR(250),
    [WeldPart2ID] BIGINT,
    [WeldPart2Description] VARCHAR(250),
    [WeldPart2HeatNumber] VARCHAR(250),
    [WeldPart2HeatCert] VARCHAR(250),
    [WeldPart2Index] INT,
    [WeldPart2BatchNumber] VARCHAR(250),
    [WeldOrder] INT,
    [SpoolID] BIGINT,
    [WeldTypeID] BIGINT,
    FOREIGN KEY ([SpoolID]) REFERENCES [aSpools] ([SpoolID]),
    FOREIGN KEY ([WeldTypeID]) REFERENCES [aWeldTypes] ([WeldTypeID])
);

CREATE TABLE [aWeldTests] (
    [WeldTestID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [WeldTestTestID] BIGINT,
    [WeldID] BIGINT,
    FOREIGN KEY ([WeldID]) REFERENCES [aWelds] ([WeldID])
);

CREATE TABLE [aWeldEmployeeLink] (
    [WeldEmployeeLinkID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [WeldEmployeeLinkEmployeeID] BIGINT,
    [WeldEmployeeLinkProcessID] BIGINT,
    [WeldEmployeeLinkPassID] BIGINT,
    [WeldID] BIGINT,
    FOREIGN KEY ([WeldID]) REFERENCES [aWelds] ([WeldID])
);

CREATE TABLE [aNDTRequest] (
    [NDTRequestID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [NDTRequestIsComplete] BIT,
    [NDTRequestDate] DATETIME,
    [NDTRequestIsCancelled] BIT,
    [NDTRequestComment] VARCHAR(250),
    [NDTRequestWeldNo] VARCHAR(250),
    [NDTRequestSpoolNo] VARCHAR(250),
    [NDTRequestDrawing] VARCHAR(250),
    [NDTRequestOD] DECIMAL(18,4),
    [NDTRequestWT] DECIMAL(18,4),
    [NDTRequestMaterial] VARCHAR(250),
    [NDTRequestWPS] VARCHAR(250),
    [NDTRequestWelderCode] VARCHAR(250),
    [NDTRequestWeldPass] VARCHAR(250),
    [NDTRequestNDTType] VARCHAR(250),
    [NDTRequestJobID] BIGINT,
    [NDTRequestLocation] VARCHAR(250),
    [NDTRequestVisual] DECIMAL(18,4),
    [NDTRequestProductionTest] VARCHAR(250),
    [NDTRequestCode] VARCHAR(250),
    [NDTRequestType] VARCHAR(250),
    [WeldID] BIGINT,
    FOREIGN KEY ([WeldID]) REFERENCES [aWelds] ([WeldID])
);

-- Procedures, passes and tests
CREATE TABLE [aPasses] (
    [PassID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [PassDescription] VARCHAR(250)
);

CREATE TABLE [aProcedures] (
    [ProcedureID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ProcedureDescription] VARCHAR(250),
    [ProcedureIsActive] BIT
);

CREATE TABLE [aEmployeeProcedures] (
    [EmployeeProcedureID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [EmployeeProcedureExpireDate] DATETIME,
    [EmployeeProcedureIsExpired] BIT,
    [ContactID] BIGINT,
    [ProcedureID] BIGINT,
    FOREIGN KEY ([ContactID]) REFERENCES [xContacts] ([ContactID]),
    FOREIGN KEY ([ProcedureID]) REFERENCES [aProcedures] ([ProcedureID])
);

CREATE TABLE [aTestTypes] (
    [TestTypeID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [TestTypeDescription] VARCHAR(50)
);

CREATE TABLE [aTests] (
    [TestID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [TestDescription] VARCHAR(50),
    [TestWeldType] VARCHAR(50),
    [TestTypeID] BIGINT,
    FOREIGN KEY ([TestTypeID]) REFERENCES [aTestTypes] ([TestTypeID])
);

-- Hours, hydro testing and traceability
CREATE TABLE [aWorkHours] (
    [WorkHourID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [WorkHourDate] DATETIME,
    [WorkHourTask] VARCHAR(250),
    [WorkHourQuantity] DECIMAL(18,4),
    [WorkHourName] VARCHAR(250),
    [ChargeTypeID] BIGINT,
    [JobID] BIGINT,
    FOREIGN KEY ([ChargeTypeID]) REFERENCES [aChargeType] ([ChargeTypeID]),
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aWorkSummary] (
    [WorkSummaryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [WorkSummaryCharge] DECIMAL(18,4),
    [WorkSummaryQuantity] DECIMAL(18,4),
    [WorkSummaryQuotedUnit] DECIMAL(18,4),
    [WorkSummaryVariance] DECIMAL(18,4),
    [WorkSummaryTotal] DECIMAL(18,4),
    [WorkSummaryVarianceTotal] DECIMAL(18,4),
    [JobID] BIGINT,
    [ChargeTypeID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID]),
    FOREIGN KEY ([ChargeTypeID]) REFERENCES [aChargeType] ([ChargeTypeID])
);

CREATE TABLE [aHydroHours] (
    [HydroHourID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [HydroHourDate] DATETIME,
    [HydroHourTask] VARCHAR(250),
    [HydroHourQuantity] DECIMAL(18,4),
    [HydroName] VARCHAR(250),
    [JobID] BIGINT,
    [ChargeTypeID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID]),
    FOREIGN KEY ([ChargeTypeID]) REFERENCES [aChargeType] ([ChargeTypeID])
);

CREATE TABLE [aHydroSummary] (
    [HydroSummaryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [HydroSummaryCharge] DECIMAL(18,4),
    [HydroSummaryQuantity] DECIMAL(18,4),
    [HydroSummaryQuoteUnit] DECIMAL(18,4),
    [HydroSummaryVariance] DECIMAL(18,4),
    [HydroSummaryTotal] DECIMAL(18,4),
    [HydroSummaryVarianceTotal] DECIMAL(18,4),
    [JobID] BIGINT,
    [ChargeTypeID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID]),
    FOREIGN KEY ([ChargeTypeID]) REFERENCES [aChargeType] ([ChargeTypeID])
);

CREATE TABLE [aTraceability] (
    [TraceabilityID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [TraceabilityWeldNumber] VARCHAR(250),
    [TraceabilityWeldDate] DATETIME,
    [TraceabilityHeatCert] VARCHAR(250),
    [TraceabilityPart] VARCHAR(250),
    [TraceabilityHeatNo] VARCHAR(250),
    [TraceabilityPartUniqID] VARCHAR(250),
    [TraceabilityHeatIndex] VARCHAR(250),
    [TraceabilityIsVisual] VARCHAR(250),
    [TraceabilityRT] VARCHAR(250),
    [TraceabilityMP] VARCHAR(250),
    [TraceabilityUT] VARCHAR(250),
    [TraceabilityNDTReportNo] VARCHAR(250),
    [TraceabilityNDTResult] VARCHAR(250),
    [TraceabilityDrawing] VARCHAR(250),
    [TraceabilitySpoolNumber] VARCHAR(250),
    [TraceabilityWelderID1] VARCHAR(250),
    [TraceabilityWelderID2] VARCHAR(250),
    [TraceabilityWelderID3] VARCHAR(250),
    [TraceabilityWelderID4] VARCHAR(250),
    [TraceabilityPass1] VARCHAR(250),
    [TraceabilityPass2] VARCHAR(250),
    [TraceabilityPass3] VARCHAR(250),
    [TraceabilityPass4] VARCHAR(250),
    [TraceabilityProcess1] VARCHAR(250),
    [TraceabilityProcess2] VARCHAR(250),
    [TraceabilityProcess3] VARCHAR(250),
    [TraceabilityProcess4] VARCHAR(250),
    [TraceabilityBatch1] VARCHAR(250),
    [TraceabilityBatch2] VARCHAR(250),
    [TraceabilityBatch3] VARCHAR(250),
    [TraceabilityBatch4] VARCHAR(250),
    [TraceabilityProcedure] VARCHAR(250),
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

-- Variations
CREATE TABLE [aVariations] (
    [VariationID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [VariationNumber] INT,
    [VariationDate] DATETIME,
    [VariationDescription] VARCHAR(250),
    [VariationQuantity] DECIMAL(18,4),
    [VariationName] VARCHAR(250),
    [ChargeTypeID] BIGINT,
    [JobID] BIGINT,
    FOREIGN KEY ([ChargeTypeID]) REFERENCES [aChargeType] ([ChargeTypeID]),
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aVariationMaterials] (
    [VariationMaterialID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [VariationMaterialPO] VARCHAR(250),
    [VariationMaterialDate] DATETIME,
    [VariationMaterialDD] VARCHAR(250),
    [VariationMaterialSupplierID] BIGINT,
    [VariationMaterialPart] VARCHAR(250),
    [VariationMaterialHeatNo] VARCHAR(250),
    [VariationMaterialHeatCert] VARCHAR(250),
    [VariationMaterialQuantity] DECIMAL(18,4),
    [VaiationMaterialAmount] DECIMAL(18,4),
    [VariationMaterialCostEx] DECIMAL(18,4),
    [VariationMaterialCostInc] DECIMAL(18,4),
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aVariationsSummary] (
    [VariationSummaryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [VariationSummaryCharge] DECIMAL(18,4),
    [VariationSummaryQuantity] DECIMAL(18,4),
    [VariationSummaryQuoted] DECIMAL(18,4),
    [VariationSummaryVariance] DECIMAL(18,4),
    [VariationSummaryTotal] DECIMAL(18,4),
    [VariationSummaryVarianceTotal] DECIMAL(18,4),
    [VariationSummaryNumber] DECIMAL(18,4),
    [JobID] BIGINT,
    [ChargeTypeID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID]),
    FOREIGN KEY ([ChargeTypeID]) REFERENCES [aChargeType] ([ChargeTypeID])
);

-- Quotes
CREATE TABLE [aQuoteSections] (
    [QuoteSectionID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [QuoteSectionDescription] VARCHAR(250),
    [QuoteSectionCode] VARCHAR(250)
);

CREATE TABLE [aQuotes] (
    [QuoteID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [QuoteDescription] VARCHAR(250),
    [QuoteOperation] VARCHAR(250),
    [QuoteRate] DECIMAL(18,4),
    [QuoteUnit] DECIMAL(18,4),
    [QuoteExt] DECIMAL(18,4),
    [QuoteExtValue] DECIMAL(18,4),
    [QuoteSubbie] DECIMAL(18,4),
    [QuoteERW] DECIMAL(18,4),
    [QuoteLabour] DECIMAL(18,4),
    [QuoteGroup] DECIMAL(18,4),
    [QuoteOrder] DECIMAL(18,4),
    [QuoteSectionID] BIGINT,
    [JobSectionID] BIGINT,
    FOREIGN KEY ([QuoteSectionID]) REFERENCES [aQuoteSections] ([QuoteSectionID]),
    FOREIGN KEY ([JobSectionID]) REFERENCES [aJobSections] ([JobSectionID])
);

CREATE TABLE [aQuoteMaterials] (
    [QuoteMaterialID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [QuoteMaterialUnit] DECIMAL(18,4),
    [QuoteMaterialUnitCost] DECIMAL(18,4),
    [QuoteMaterialTotalCost] DECIMAL(18,4),
    [QuoteMaterialSqm] DECIMAL(18,4),
    [QuoteMaterialTotalSqm] DECIMAL(18,4),
    [QuoteMaterialIsSelected] BIT,
    [QuoteMaterialNotes] VARCHAR(250),
    [QuoteMaterialMarkup] DECIMAL(18,4),
    [PartID] BIGINT,
    [JobSectionID] BIGINT,
    FOREIGN KEY ([PartID]) REFERENCES [aParts] ([PartID]),
    FOREIGN KEY ([JobSectionID]) REFERENCES [aJobSections] ([JobSectionID])
);

CREATE TABLE [aQuotePrices] (
    [QuotePriceID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [QuotePriceContingincy] DECIMAL(18,4),
    [QuotePriceInsurance] DECIMAL(18,4),
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

-- [JobID] is never written by the quote summary adapter (it derives JobID from aJobSections);
-- the column is here because the jobs adapter's delete check reads aQuoteSummary.[JobID].
CREATE TABLE [aQuoteSummary] (
    [QuoteSummaryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [QuoteSummaryAdministration] DECIMAL(18,4),
    [QuoteSummaryQualification] DECIMAL(18,4),
    [QuoteSummaryFacility] DECIMAL(18,4),
    [QuoteSummaryEquipment] DECIMAL(18,4),
    [QuoteSummaryShopFabrication] DECIMAL(18,4),
    [QuoteSummarySiteFabrication] DECIMAL(18,4),
    [QuoteSummaryDemobilisation] DECIMAL(18,4),
    [QuoteSummaryMaterial] DECIMAL(18,4),
    [QuoteSummaryAdmin] DECIMAL(18,4),
    [QuoteSummaryProfit] DECIMAL(18,4),
    [QuoteSummaryContingency] DECIMAL(18,4),
    [QuoteSummaryInsurance] DECIMAL(18,4),
    [JobSectionID] BIGINT,
    [JobID] BIGINT,
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aQuoteTemplates] (
    [QuoteTemplateID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [QuoteTemplateDescription] VARCHAR(250),
    [QuoteTemplateOperation] VARCHAR(250),
    [QuoteTemplateRate] DECIMAL(18,4),
    [QuoteTemplateUnit] DECIMAL(18,4),
    [QuoteTemplateExt] DECIMAL(18,4),
    [QuoteTemplateExtValue] DECIMAL(18,4),
    [QuoteTemplateSubbie] DECIMAL(18,4),
    [QuoteTemplateERW] DECIMAL(18,4),
    [QuoteTemplateLabour] DECIMAL(18,4),
    [QuoteTemplateGroup] INT,
    [QuoteTemplateOrder] INT,
    [QuoteTemplateSectionID] BIGINT
);

-- Purchasing, parts and inventory
CREATE TABLE [aOrders] (
    [OrderID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [OrderDescription] VARCHAR(250),
    [OrderNumber] VARCHAR(250),
    [OrderDate] DATETIME,
    [OrderSupplierID] BIGINT,
    [OrderComplete] BIT
);

CREATE TABLE [aOrderParts] (
    [OrderPartID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [OrderPartIsCommitted] BIT,
    [OrderPartQuantity] DECIMAL(18,4),
    [OrderPartReceiveQuantity] DECIMAL(18,4),
    [OrderPartBackOrderQuantity] DECIMAL(18,4),
    [PartID] BIGINT,
    [OrderID] BIGINT,
    FOREIGN KEY ([PartID]) REFERENCES [aParts] ([PartID]),
    FOREIGN KEY ([OrderID]) REFERENCES [aOrders] ([OrderID])
);

CREATE TABLE [aOrderJobs] (
    [OrderJobsID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [OrderJobsNote] VARCHAR(250),
    [OrderID] BIGINT,
    [JobID] BIGINT,
    FOREIGN KEY ([OrderID]) REFERENCES [aOrders] ([OrderID]),
    FOREIGN KEY ([JobID]) REFERENCES [aJobs] ([JobID])
);

CREATE TABLE [aOrderSuppliers] (
    [OrderSuppliersID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [OrderSuppliersSupplierID] BIGINT,
    [OrderSuppliersPrimary] BIT,
    [OrderSuppliersNote] VARCHAR(250),
    [OrderSuppliersIsEmailed] BIT,
    [OrderSuppliersEmailedDate] DATETIME,
    [OrderSuppliersIsFollowup] BIT,
    [OrderSuppliersFollowupDate] DATETIME,
    [OrderID] BIGINT,
    FOREIGN KEY ([OrderID]) REFERENCES [aOrders] ([OrderID])
);

CREATE TABLE [aReceivedOrder] (
    [ReceivedOrderID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [ReceivedOrderQuantity] DECIMAL(18,4),
    [ReceiveOrderDate] DATETIME,
    [ReceivedOrderBackOrder] DECIMAL(18,4),
    [ReceivedOrderETADate] DATETIME,
    [OrderID] BIGINT,
    FOREIGN KEY ([OrderID]) REFERENCES [aOrders] ([OrderID])
);

CREATE TABLE [aInvoices] (
    [InvoiceID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [InvoiceDescription] VARCHAR(250)
);

CREATE TABLE [aParts] (
    [PartID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [PartNumber] VARCHAR(250),
    [PartName] VARCHAR(250),
    [PartDescription] VARCHAR(250),
    [PartIsActive] BIT,
    [PartLastPurchasePrice] DECIMAL(18,4),
    [PartLastPurchaseDate] DATETIME,
    [PartMYOBNumber] VARCHAR(250),
    [PartQuantityOnHand] DECIMAL(18,4),
    [PartMainCategory] VARCHAR(250),
    [PartSubCategory1] VARCHAR(250),
    [PartSubCategory2] VARCHAR(250),
    [PartSubCategory3] VARCHAR(250),
    [PartSubCategory4] VARCHAR(250),
    [PartSubCategory5] VARCHAR(250),
    [PartBatchNumberRequired] BIT,
    [PartHeatCertRequired] BIT,
    [PartSupplierCardRecordID] INT,
    [PartCategoryID] BIGINT,
    [MeasureUnitID] BIGINT,
    FOREIGN KEY ([PartCategoryID]) REFERENCES [aPartCategories] ([PartCategoryID]),
    FOREIGN KEY ([MeasureUnitID]) REFERENCES [aMeasureUnits] ([MeasureUnitID])
);

CREATE TABLE [aPartCategories] (
    [PartCategoryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [PartCategoryDescription] VARCHAR(250)
);

CREATE TABLE [aInventory] (
    [InventoryID] INTEGER PRIMARY KEY AUTOINCREMENT,
    [InventoryQuantityOnHand] DECIMAL(18,4),
    [InventoryOnOrder] DECIMAL(18,4),
    [InventoryAssigned] BIT,
    [InventoryMinimumLevel] DECIMAL(18,4),
    [InventoryMaximumLevel] DECIMAL(18,4),
    [InventoryHeatNo] VARCHAR(250),
    [InventoryHeatCert] VARCHAR(250),
    [InventoryBatchNo] VARCHAR(250),
    [PartID] BIGINT,
    [LocationID] BIGINT,
    FOREIGN KEY ([PartID]) REFERENCES [aParts] ([PartID]),
    FOREIGN KEY ([LocationID]) REFERENCES [aLocations] ([LocationID])
);
