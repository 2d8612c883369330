Imports QuareVel.[Shared].Structures

''' <summary>
''' The properties that the QuareVel.DC data classes implement for each interface, beside the
''' Load, Save, Update and Delete members that Interfaces.vb and its other pieces (Interfaces.*.vb) declare.
''' </summary>
Partial Public Class Interfaces

    Partial Public Interface IAmendment
        Property NumberOfAmendedFields() As Integer
        Property PermitValidityExtensionIndicator() As Boolean
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property ExtensionReasons() As structAmendmentReasons()
        Property AmendmentReasons() As structAmendmentReasons()
        Property SCUpdateInformations() As structUpdatePermitSCInformation()
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface IAmendmentReasons
        Property SequenceNumber() As Integer
        Property Qualifier() As String
        Property Reason() As String
        Property NewSegment() As Boolean
        Property ApprovalCode() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface IApprovalMessage
        Property TradeNetMessage() As structTradeNetMessage
        Property StatusMessage() As structStatusMessage()
        Property Header() As structHeader
        Property StatusHeader() As structStatusHeader
    End Interface

    Partial Public Interface ICargo
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property CargoPackingType() As String
        Property ReleaseLocationShortCode() As String
        Property ReleaseLocationCode() As String
        Property ReleaseLocationNameAddress() As String
        Property ReleaseLocationCategory() As String
        Property ReceiptLocationShortCode() As String
        Property ReceiptLocationCode() As String
        Property ReceiptLocationNameAddress() As String
        Property ReceiptLocationCategory() As String
        Property StorageLocationShortCode() As String
        Property StorageLocationCode() As String
        Property StorageLocationCategory() As String
        Property SupplyIndicator() As Boolean
        Property RemovalStartDate() As Date
        Property ExhibitionTemporaryImportPeriod() As Date
        Property ExhibitionTemporaryImportPeriodStart() As Date
    End Interface

    Partial Public Interface ICargoTransportEquipment
        Property CRNumber() As String
        Property UserID() As String
        Property SequenceNumber() As Integer
        Property EquipmentID() As String
        Property TypeCode() As String
        Property SizeCode() As String
        Property SizeTypeCode() As String
        Property EquipmentWeightMeasureNumeric() As Integer
        Property TransportEquipmentSealID() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property JobNumber() As String
    End Interface

    Partial Public Interface ICertificate
        Property UserID() As String
        Property ApplicationProductType() As String
        Property EntryYear() As Integer
        Property GSPDonorCountry() As String
        Property PreferenceContentPercent() As Integer
        Property CurrencyCode() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property CertificateDetails() As structCertificateDetails()
        Property CertificateDetailsOthers() As structCertificateDetailsOthers()
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface ICertificateDetails
        Property SequenceNumber() As Int32
        Property CertificateType() As String
        Property CopiesNumeric() As Int32
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface ICertificateDetailsOthers
        Property UserID() As String
        Property DetailsType() As String
        Property SequenceNumber() As Integer
        Property DetailsItem() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface ICertificateOfOrigin
        Property Items() As structItem()
        Property Summary() As structSummary
        Property TradeNetMessage() As structTradeNetMessage
        Property Header() As structHeader
        Property HeaderRemarks() As structHeaderRemarks()
        Property Certificate() As structCertificate
        Property Transports() As structTransport()
        Property Parties() As structParty()
        Property SupportingDocumentReferences() As structSupportingDocumentReference()
    End Interface

    Partial Public Interface ICertificateOfOriginApproval
        Property CertificateOfOrigin() As structCertificateOfOrigin
        Property PermitApprovalCondition() As structPermitApprovalCondition()
        Property Permit() As structPermit
    End Interface

    Partial Public Interface IErrorMessage
        Property TradeNetMessage() As structTradeNetMessage
        Property StatusMessage() As structStatusMessage()
        Property Header() As structHeader
    End Interface

    Partial Public Interface IFeeMessage
        Property TradeNetMessage() As structTradeNetMessage
        Property Header() As structHeader
        Property FeeMessageDetail() As structFeeMessageDetail
        Property Permit() As structPermit
        Property Licence() As structLicence()
    End Interface

    Partial Public Interface IFeeMessageDetail
        Property UserID() As String
        Property ReferenceID() As String
        Property FeeAmount() As Double
        Property FeeCurrencyCode() As String
        Property FeeDate() As Date
        Property FeeRemarks1() As String
        Property FeeRemarks2() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface IHeader
        Property UserID() As String
        Property MessageReference() As String
        Property UCRID() As String
        Property UCRDate() As String
        Property UCRSequence() As String
        Property DeclarantID() As String
        Property IssuingAuthorityID() As String
        Property MessageType() As String
        Property DeclarationType() As String
        Property ApplicationType() As String
        Property DeclarationIndicator() As Boolean
        Property PreviousPermitNumber() As String
        Property CertificateAdditionalInformation1() As String
        Property CertificateAdditionalInformation2() As String
        Property CertificateAdditionalInformation3() As String
        Property CertificateAdditionalInformation4() As String
        Property CertificateAdditionalInformation5() As String
        Property JobNumber() As String
        Property AdditionalRecipientID1() As String
        Property AdditionalRecipientID2() As String
        Property AdditionalRecipientID3() As String
        Property BankerGuaranteeCode() As String
        Property CancellationReasonCode() As String
        Property StrategicGoodsIndicator() As Boolean
        Property SeastoreGoodsIndicator() As Boolean
        Property WithCOIndicator() As Boolean
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property SubmissionDatetime() As DateTime
        Property DutyExemptionIndicator() As Boolean
        Property CRNumber() As String
    End Interface

    Partial Public Interface IHeaderCustomsProcedureCode
        Property CRNumber() As String
        Property UserID() As String
        Property SequenceNumber() As Integer
        Property AdditionalProcedureCode() As String
        Property CustomsProcedureCode() As String
        Property CustomsProcedureShortCode() As String
        Property Description() As String
        Property CustomsProcessingCodes() As structHeaderCustomsProcessingCode()
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
    End Interface

    Partial Public Interface IHeaderCustomsProcessingCode
        Property UserID() As String
        Property SequenceNumber() As Integer
        Property CustomsProcedureCode() As String
        Property AdditionalSequenceNumber() As Integer
        Property ProcessingCodeOne() As String
        Property ProcessingCodeTwo() As String
        Property ProcessingCodeThree() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface IInNonPayment
        Property Licences() As structLicence()
        Property SupportingDocumentReferences() As structSupportingDocumentReference()
        Property Invoices() As structInvoice()
        Property Items() As structItem()
        Property Summary() As structSummary
        Property TradeNetMessage() As structTradeNetMessage
        Property Header() As structHeader
        Property HeaderRemarks() As structHeaderRemarks()
        Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode()
        Property Cargo() As structCargo
        Property CargoTransportEquipments() As structCargoTransportEquipment()
        Property Transports() As structTransport()
        Property Parties() As structParty()
    End Interface

    Partial Public Interface IInNonPaymentPermit
        Property TradeNetMessage() As [Shared].Structures.structTradeNetMessage
        Property InNonPayment() As [Shared].Structures.structInNonPayment
        Property Permit() As [Shared].Structures.structPermit
    End Interface

    Partial Public Interface IInPayment
        Property Transports() As structTransport()
        Property Parties() As structParty()
        Property Licences() As structLicence()
        Property SupportingDocumentReferences() As structSupportingDocumentReference()
        Property Invoices() As structInvoice()
        Property Items() As structItem()
        Property Summary() As structSummary
        Property TradeNetMessage() As structTradeNetMessage
        Property Header() As structHeader
        Property HeaderRemarks() As structHeaderRemarks()
        Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode()
        Property Cargo() As structCargo
        Property CargoTransportEquipments() As structCargoTransportEquipment()
    End Interface

    Partial Public Interface IInPaymentPermit
        Property InPayment() As QuareVel.Shared.Structures.structInPayment
        Property Permit() As QuareVel.Shared.Structures.structPermit
    End Interface

    Partial Public Interface IInPaymentUpdate
        Property InPayment() As structInPayment
        Property InPaymentUpdate() As structUpdate
        Property Refund() As structRefund
        Property Amendment() As structAmendment
        Property Header() As structHeader
    End Interface

    Partial Public Interface IInPaymentUpdatePermit
        Property InPayment() As structInPayment
        Property PermitUpdate() As structUpdate
        Property Refund() As structRefund
        Property Permit() As structPermit
    End Interface

    Partial Public Interface IInvoice
        Property VehicleIndicator() As Boolean
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property FOBAmount() As Double
        Property CAndFAmount() As Double
        Property CIFAmount() As Double
        Property CustomValue() As Double
        Property UseInvoiceIndicator() As Boolean
        Property OtherTaxableChargePercent() As Double
        Property OtherTaxableCommissionChargeAmount() As Double
        Property OtherTaxableCommissionChargeCurrencyCode() As String
        Property OtherTaxableCommissionChargeExchangeRate() As Double
        Property UserID() As String
        Property OtherTaxableCommissionChargePercent() As Double
        Property OtherTaxableDiscountChargeAmount() As Double
        Property OtherTaxableDiscountChargeCurrencyCode() As String
        Property OtherTaxableDiscountChargeExchangeRate() As Double
        Property OtherTaxableDiscountChargePercent() As Double
        Property OtherTaxableOthersChargeAmount() As Double
        Property OtherTaxableOthersChargeCurrencyCode() As String
        Property OtherTaxableOthersChargeExchangeRate() As Double
        Property OtherTaxableOthersChargePercent() As Double
        Property SequenceNumber() As Integer
        Property InvoiceNumber() As String
        Property InvoiceDate() As Date
        Property InvoiceDateText() As String
        Property AdValoremRateIndicator() As Boolean
        Property SupplierImporterRelationshipOtherThanOrdinary() As Boolean
        Property SupplierManufacturerShortCode() As String
        Property SupplierManufacturerCode() As String
        Property SupplierManufacturerName1() As String
        Property SupplierManufacturerName2() As String
        Property SupplierManufacturerName3() As String
        Property JobNumber() As String
        Property UnitPriceTermType() As String
        Property TotalInvoiceAmount() As Double
        Property TotalInvoiceCurrencyCode() As String
        Property TotalInvoiceExchangeRate() As Double
        Property FreightChargeAmount() As Double
        Property FreightChargeCurrencyCode() As String
        Property FreightChargeExchangeRate() As Double
        Property OptionalItemChargeAmount() As Double
        Property OptionalItemChargeCurrencyCode() As String
        Property OptionalItemChargeExchangeRate() As Double
        Property FreightChargePercent() As Double
        Property InsuranceChargeAmount() As Double
        Property CRNumber() As String
        Property InsuranceChargeCurrencyCode() As String
        Property InsuranceChargeExchangeRate() As Double
        Property InsuranceChargePercent() As Double
        Property OtherTaxableChargeAmount() As Double
        Property OtherTaxableChargeCurrencyCode() As String
        Property OtherTaxableChargeExchangeRate() As Double
    End Interface

    Partial Public Interface IItem
        Property GoodsServicesTaxPercent() As Integer
        Property GoodsServicesTaxAmount() As Double
        Property ExciseDutyRateValue() As Double
        Property EngineCapacityCode() As String
        Property ExciseDutyRateUOM() As String
        Property ExciseDutyRateAmount() As Double
        Property CustomsDutyRateValue() As Double
        Property CustomsDutyRateUOM() As String
        Property CustomsDutyRateAmount() As Double
        Property OtherTaxRateValue() As Double
        Property OtherTaxRateUOM() As String
        Property OtherTaxAmount() As Double
        Property GoodsServicesTaxRefundAmount() As Double
        Property ExciseDutyRefundAmount() As Double
        Property CustomsDutyRefundAmount() As Double
        Property OtherTaxRefundAmount() As Double
        Property ItemDescriptions() As QuareVel.Shared.Structures.structItemDescription()
        Property ItemMarksAndNumbers() As QuareVel.Shared.Structures.structItemMarksAndNumbers()
        Property VehicleType() As String
        Property ItemCASCProducts() As QuareVel.Shared.Structures.structItemCASCProduct()
        Property ItemCertificate() As QuareVel.Shared.Structures.structItemCertificate
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property ItemCertficateCDSIndicator() As Boolean
        Property VehicleRegistrationNumber() As String
        Property OriginalRegistrationDate() As Date
        Property PreferentialCode() As String
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
        Property SequenceNumber() As Integer
        Property HSCode() As String
        Property ShortCode() As String
        Property HSType() As String
        Property DutyRateType() As String
        Property DutiableIndicator() As Boolean
        Property ControlledIndicator() As Boolean
        Property ItemQuantity() As Double
        Property ItemUOM() As String
        Property TotalDutiableQuantity() As Double
        Property TotalDutiableUOM() As String
        Property DutiableQuantity() As Double
        Property DutiableUOM() As String
        Property AlcoholPercentQuantity() As Double
        Property AlcoholPercentUOM() As String
        Property CountryOrigin() As String
        Property CIFFOBAmount() As Double
        Property LastSellingPriceAmount() As Double
        Property UnitPriceAmount() As Double
        Property UnitPriceCurrencyCode() As String
        Property UnitPriceExchangeRate() As Double
        Property OptionalItemChargeAmount() As Double
        Property OptionalItemChargeCurrencyCode() As String
        Property OptionalItemChargeExchangeRate() As Double
        Property BrandName() As String
        Property ModelDescription() As String
        Property DangerousGoodsIndicator() As String
        Property OuterPackQuantity() As Integer
        Property OuterPackUOM() As String
        Property InPackQuantity() As Integer
        Property InPackUOM() As String
        Property InnerPackQuantity() As Integer
        Property InnerPackUOM() As String
        Property InmostPackQuantity() As Integer
        Property InmostPackUOM() As String
        Property CurrentLotNumber() As String
        Property PreviousLotNumber() As String
        Property Marking() As String
        Property InMAWBOUCROBLNumber() As String
        Property OutMAWBOUCROBLNumber() As String
        Property InHAWBHUCRHBLNumber() As String
        Property OutHAWBHUCRHBLNumber() As String
        Property ItemInvoiceNumber() As String
        Property EngineCapacityValue() As Double
    End Interface

    Partial Public Interface IItemCASCProduct
        Property UserID() As String
        Property ItemNumber() As Integer
        Property SequenceNumber() As Integer
        Property CASCProductCode() As String
        Property CASCProductQuantity() As Double
        Property CASCProductUOM() As String
        Property ItemCASCProductAdditionals() As structItemCASCProductAdditional()
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface IItemCASCProductAdditional
        Property UserID() As String
        Property ItemNumber() As Integer
        Property SequenceNumber() As Integer
        Property CASCProductCode() As String
        Property AdditionalSequenceNumber() As Integer
        Property CASCCodeOne() As String
        Property CASCCodeTwo() As String
        Property CASCCodeThree() As String
        Property EndUseDescription1() As String
        Property EndUseDescription2() As String
        Property EndUseDescription3() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface IItemCertificate
        Property UserID() As String
        Property ItemNumber() As Integer
        Property ItemCertificateQuantity() As Double
        Property ItemCertificateUOM() As String
        Property ItemValue() As Double
        Property CIFFOBAmount() As Double
        Property ManufacturingCostDate() As Date
        Property TextileCategoryCode() As String
        Property TextileQuotaQuantity() As Double
        Property TextileQuotaUOM() As String
        Property ItemInvoiceNumber() As String
        Property ItemInvoiceDate() As Date
        Property OriginCriterion1() As String
        Property OriginCriterion2() As String
        Property OriginCriterion3() As String
        Property CertificateHSCode() As String
        Property ContentPercent() As Integer
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property ItemDescriptions() As structItemDescription()
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface IItemDescription
        Property ItemNumber() As Integer
        Property DescriptionType() As String
        Property SequenceNumber() As Integer
        Property Description1() As String
        Property Description2() As String
        Property Description3() As String
        Property Description4() As String
        Property Description5() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
        Property Description6() As String
        Property Description7() As String
        Property Description8() As String
        Property Description9() As String
        Property Description10() As String
        Property Description11() As String
    End Interface

    Partial Public Interface IItemMarksAndNumbers
        Property ItemNumber() As Integer
        Property SequenceNumber() As Integer
        Property MarksAndNumbers() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface ILicence
        Property CRNumber() As String
        Property UserID() As String
        Property SequenceNumber() As Integer
        Property IDNumber() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
    End Interface

    Partial Public Interface IOutward
        Property Transports() As structTransport()
        Property Parties() As structParty()
        Property Licences() As structLicence()
        Property SupportingDocumentReferences() As structSupportingDocumentReference()
        Property Items() As structItem()
        Property Summary() As structSummary
        Property TradeNetMessage() As structTradeNetMessage
        Property Header() As structHeader
        Property HeaderRemarks() As structHeaderRemarks()
        Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode()
        Property Certificate() As structCertificate
        Property Cargo() As structCargo
        Property CargoTransportEquipments() As structCargoTransportEquipment()
    End Interface

    Partial Public Interface IOutwardPermit
        Property Outward() As Structures.structOutward
        Property Permit() As Structures.structPermit
    End Interface

    Partial Public Interface IOutwardUpdate
        Property Outward() As structOutward
        Property OutwardUpdate() As structUpdate
        Property Refund() As structRefund
        Property Amendment() As structAmendment
        Property Header() As structHeader
    End Interface

    Partial Public Interface IOutwardUpdatePermit
        Property Outward() As Structures.structOutward
        Property PermitUpdate() As Structures.structUpdate
        Property Refund() As Structures.structRefund
        Property Permit() As Structures.structPermit
    End Interface

    Partial Public Interface IParty
        Property UserID() As String
        Property Type() As String
        Property ShortCode() As String
        Property ICNumber() As String
        Property Name1() As String
        Property Name2() As String
        Property Name3() As String
        Property TelephoneNumber() As String
        Property PartyCRNumber() As String
        Property PartyName1() As String
        Property PartyName2() As String
        Property PartyName3() As String
        Property PartyAddress1() As String
        Property PartyAddress2() As String
        Property PartyAddress3() As String
        Property CityName() As String
        Property CountrySubentityCode() As String
        Property CountrySubentity() As String
        Property PostalZone() As String
        Property CountryCode() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface IPermitApprovalCondition
        Property CRNumber() As String
        Property UserID() As String
        Property SequenceNumber() As Integer
        Property AgencyCode() As String
        Property ConditionCode() As String
        Property ConditionCodeDescription1() As String
        Property ConditionCodeDescription2() As String
        Property ConditionCodeDescription3() As String
        Property ConditionCodeDescription4() As String
        Property ConditionCodeDescription5() As String
        Property ConditionCodeDescription6() As String
        Property ConditionCodeDescription7() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property ConditionType() As String
        Property JobNumber() As String
    End Interface

    Partial Public Interface IRefund
        Property RefundReferenceNumber() As String
        Property ReasonCode() As String
        Property Reason1() As String
        Property Reason2() As String
        Property Reason3() As String
        Property Reason4() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface IStatusHeader
        Property StatusType() As String
        Property PermitNumber() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface IStatusMessage
        Property SequenceNumber() As Integer
        Property StatusType() As String
        Property ErrorID() As String
        Property ConditionCode() As String
        Property MessageDescription1() As String
        Property MessageDescription2() As String
        Property ErrorSequence() As Integer
        Property ErrorTrace1() As String
        Property ErrorTrace2() As String
        Property ErrorTrace3() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property StatusMessageDetail() As structStatusMessageDetail()
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface IStatusMessageDetail
        Property SequenceNumber() As Integer
        Property ErrorID() As Integer
        Property ErrorTrace() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface ISubmittedDeclaration
        Property PermitApprovalDate() As Date
        Property PreviousPermitNumber() As String
        Property ImporterName1() As String
        Property ImporterName2() As String
        Property ImporterName3() As String
        Property ExporterName1() As String
        Property ExporterName2() As String
        Property ExporterName3() As String
        Property InCarrierName1() As String
        Property InCarrierName2() As String
        Property InCarrierName3() As String
        Property OutCarrierName1() As String
        Property OutCarrierName2() As String
        Property OutCarrierName3() As String
        Property InVesselFlightNumber() As String
        Property CountryOfOrigin() As String
        Property PortOfLoading() As String
        Property InTransportMAWBOBL() As String
        Property InItemMAWBOBL() As String
        Property InItemHAWBHBL() As String
        Property OutVesselFlightNumber() As String
        Property CountryOfDestination() As String
        Property PortOfDischarge() As String
        Property OutTransportMAWBOBL() As String
        Property OutItemMAWBOBL() As String
        Property OutItemHAWBHBL() As String
        Property CustomsDutyAmount() As Double
        Property ExciseDutyAmount() As Double
        Property TotalCIFFOB() As Double
        Property TotalGST() As Double
        Property TotalAmountPayable() As Double
        Property TotalNumberOfItems() As Integer
        Property GSTRate() As Integer
        Property JobNumber() As String
        Property UserID() As String
        Property PermitNumber() As String
    End Interface

    Partial Public Interface ISupportingDocRef
        Property SequenceNumber() As Integer
        Property DocumentID() As String
        Property FileName() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As Date
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

    Partial Public Interface ITradeNetMessage
        Function LoadPreviousPermitRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPreviousPermitNo As String) As DataSet
        Property UserID() As String
        Property MessageType() As String
        Property MessageStatus() As String
        Property DocumentStatus() As String
        Property SentInterchangeNumber() As String
        Property ReceivedInterchangeNumber() As String
        Property DateCreated() As DateTime
        Property DateSubmitted() As DateTime
        Property DateReceived() As DateTime
        Property DateLastSaved() As DateTime
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property PermitPrintIndicator() As Boolean
        Property JobNumber() As String
        Property CRNumber() As String
    End Interface

    Partial Public Interface ITranshipmentMovement
        Property Transports() As structTransport()
        Property Parties() As structParty()
        Property Licences() As structLicence()
        Property SupportingDocumentReferences() As structSupportingDocumentReference()
        Property Items() As structItem()
        Property Summary() As structSummary
        Property TradeNetMessage() As structTradeNetMessage
        Property Header() As structHeader
        Property HeaderRemarks() As structHeaderRemarks()
        Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode()
        Property Cargo() As structCargo
        Property CargoTransportEquipments() As structCargoTransportEquipment()
    End Interface

    Partial Public Interface ITranshipmentMovementUpdate
        Property TranshipmentMovement() As Structures.structTranshipmentMovement
        Property TranshipmentMovementUpdate() As Structures.structUpdate
        Property Refund() As Structures.structRefund
        Property Amendment() As Structures.structAmendment
        Property Header() As Structures.structHeader
    End Interface

    Partial Public Interface ITranshipmentMovementUpdatePermit
        Property TranshipmentMovement() As structTranshipmentMovement
        Property PermitUpdate() As structUpdate
        Property Refund() As structRefund
        Property Permit() As structPermit
    End Interface

    Partial Public Interface IUpdatePermitSCInformation
        Property SequenceNumber() As Integer
        Property UpdateSummaryCode1() As String
        Property UpdateSummaryCode2() As String
        Property UpdateSummaryCode3() As String
        Property UpdateSummaryCode4() As String
        Property UpdateSummaryCode5() As String
        Property UpdateType() As String
        Property CompleteIndicator() As Boolean
        Property TaskID() As String
        Property TimeStamp() As DateTime
        Property JobNumber() As String
        Property CRNumber() As String
        Property UserID() As String
    End Interface

End Class
