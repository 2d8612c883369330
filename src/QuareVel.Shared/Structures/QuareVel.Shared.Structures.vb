' Declares the serialisable records that carry declaration, permit, status and fee message data;
' none of them has any behaviour. The small record types, such as header, remarks, transport,
' party, invoice and item, repeat the JobNumber, CRNumber and UserID fields, and most end with
' CompleteIndicator, TaskID and TimeStamp. The message types, such as structInPayment,
' structOutward and structCertificateOfOrigin, are built from these records. They hold a single
' part by value and a repeating part as an array. Wrapper types such as structOutwardUpdatePermit
' then nest a whole message beside update, refund or permit records. Every type is a Structure, so
' assigning one copies its fields, but array fields in the copy still point at the same array
' objects.
Namespace Structures
    ''' <summary>
    ''' Structure used to serialise header data.
    ''' </summary>
    <Serializable()> _
    Public Structure structHeader
        ''' <summary>
        ''' A Dim field inside a Structure is Public, so callers read and write these directly with
        ''' no validation. In a new header, every String is Nothing, every Boolean is False, and
        ''' SubmissionDatetime and TimeStamp hold Date.MinValue.
        ''' </summary>
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim MessageReference As String
        Dim UCRID As String
        ''' <summary>
        ''' UCRDate is a String, not a Date, so nothing here parses or checks it.
        ''' SubmissionDatetime, by contrast, is a real Date.
        ''' </summary>
        Dim UCRDate As String
        Dim UCRSequence As String
        Dim DeclarantID As String
        Dim IssuingAuthorityID As String
        Dim MessageType As String
        Dim DeclarationType As String
        Dim ApplicationType As String
        ''' <summary>
        ''' A Boolean has only two states, so a header that was never filled in reads as False here.
        ''' That cannot be told apart from a False that was set on purpose.
        ''' </summary>
        Dim DeclarationIndicator As Boolean
        Dim PreviousPermitNumber As String
        ''' <summary>
        ''' The five CertificateAdditionalInformation fields and the three AdditionalRecipientID
        ''' fields below are fixed slots. Holding a sixth line or a fourth recipient means adding a
        ''' field to this structure.
        ''' </summary>
        Dim CertificateAdditionalInformation1 As String
        Dim CertificateAdditionalInformation2 As String
        Dim CertificateAdditionalInformation3 As String
        Dim CertificateAdditionalInformation4 As String
        Dim CertificateAdditionalInformation5 As String
        Dim AdditionalRecipientID1 As String
        Dim AdditionalRecipientID2 As String
        Dim AdditionalRecipientID3 As String
        Dim BankerGuaranteeCode As String
        Dim CancellationReasonCode As String
        Dim StrategicGoodsIndicator As Boolean
        Dim SeastoreGoodsIndicator As Boolean
        Dim WithCOIndicator As Boolean
        Dim SubmissionDatetime As Date
        ''' <summary>
        ''' CompleteIndicator, TaskID and TimeStamp close out most record types in this namespace.
        ''' Nothing in these types sets or updates them, so whoever fills a record must also fill
        ''' these.
        ''' </summary>
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
        Dim DutyExemptionIndicator As Boolean
    End Structure

    ''' <summary>
    ''' Structure used to serialise header remarks data.
    ''' </summary>
    <Serializable()> _
    Public Structure structHeaderRemarks
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        ''' <summary>
        ''' SequenceNumber is a plain field. Nothing keeps it equal to the element's position in the
        ''' HeaderRemarks arrays that hold these records, so finding a remark by its number means
        ''' searching the array, not indexing it.
        ''' </summary>
        Dim SequenceNumber As Integer
        Dim Remarks As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise header customs procedure code data.
    ''' </summary>
    <Serializable()> _
    Public Structure structHeaderCustomsProcedureCode
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        Dim AdditionalProcedureCode As String
        Dim CustomsProcedureCode As String
        Dim CustomsProcedureShortCode As String
        Dim Description As String
        ''' <summary>
        ''' Each procedure code owns an array of processing codes, and that array is Nothing until
        ''' it is assigned. Code that loops over it with For Each must check for Nothing first, or
        ''' it throws a NullReferenceException. Copying the parent structure copies only the array
        ''' reference, so changes made to child elements through the copy are seen by the original
        ''' too.
        ''' </summary>
        Dim CustomsProcessingCodes() As structHeaderCustomsProcessingCode
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise header customs procedure processing code data.
    ''' </summary>
    <Serializable()> _
    Public Structure structHeaderCustomsProcessingCode
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        ''' <summary>
        ''' The processing code repeats CustomsProcedureCode and SequenceNumber from the procedure
        ''' code that holds it. Nothing here keeps the two in step when the parent's values change.
        ''' </summary>
        Dim CustomsProcedureCode As String
        ''' <summary>
        ''' AdditionalSequenceNumber numbers the processing codes within one procedure code.
        ''' SequenceNumber repeats the parent's own number, so a single processing code is
        ''' identified by the pair of the two.
        ''' </summary>
        Dim AdditionalSequenceNumber As Integer
        Dim ProcessingCodeOne As String
        Dim ProcessingCodeTwo As String
        Dim ProcessingCodeThree As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise certificate other details data.
    ''' </summary>
    <Serializable()> _
    Public Structure structCertificateDetailsOthers
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim DetailsType As String
        ''' <summary>
        ''' DetailsType and SequenceNumber are both held here. Two records can share a
        ''' SequenceNumber and differ only by DetailsType.
        ''' </summary>
        Dim SequenceNumber As Integer
        Dim DetailsItem As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise transport data.
    ''' </summary>
    <Serializable()> _
    Public Structure structTransport
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        ''' <summary>
        ''' Direction is a free String. Because one transport type has both arrival and departure
        ''' fields, a single record can carry either leg, and which fields matter depends on the
        ''' Direction value.
        ''' </summary>
        Dim Direction As String
        Dim TransportModeCode As String
        Dim TransportID As String
        Dim VesselName As String
        Dim MAWBOUCROBLNumber As String
        Dim VesselLocationShortCode As String
        Dim VesselLocationCode As String
        Dim VesselLocationName As String
        ''' <summary>
        ''' A Date field can never be a null reference. An unset ArrivalDate or DepartureDate holds
        ''' Date.MinValue, which is also what Visual Basic's Nothing converts to for Date, so "=
        ''' Nothing" tests for that value.
        ''' </summary>
        Dim ArrivalDate As Date
        Dim LoadingPort As String
        Dim VesselType As String
        ''' <summary>
        ''' NetRegisterTonnage is a Double, so it accepts fractional values such as 1234.5 without
        ''' any rounding here.
        ''' </summary>
        Dim NetRegisterTonnage As Double
        Dim VesselNationality As String
        Dim TowingVesselID As String
        Dim TowingVesselName As String
        Dim LoadingNextPort As String
        Dim LoadingFinalPort As String
        Dim DepartureDate As Date
        Dim DischargePort As String
        Dim FinalDestinationCountry As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise party data.
    ''' </summary>
    <Serializable()> _
    Public Structure structParty
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        ''' <summary>
        ''' Every Parties array in the message types holds this one type, so the only thing in the
        ''' data that tells one party's role from another's is this Type string.
        ''' </summary>
        Dim Type As String
        Dim ShortCode As String
        Dim ICNumber As String
        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        Dim TelephoneNumber As String
        ''' <summary>
        ''' PartyCRNumber is separate from the CRNumber above, which every record in this namespace
        ''' repeats. The two can hold different values, and nothing here links them.
        ''' </summary>
        Dim PartyCRNumber As String
        ''' <summary>
        ''' The party name and address are each split over three numbered fields. Nothing here
        ''' limits the length of each part or decides how text is divided among them.
        ''' </summary>
        Dim PartyName1 As String
        Dim PartyName2 As String
        Dim PartyName3 As String
        Dim PartyAddress1 As String
        Dim PartyAddress2 As String
        Dim PartyAddress3 As String
        Dim CityName As String
        Dim CountrySubentityCode As String
        Dim CountrySubentity As String
        Dim PostalZone As String
        Dim CountryCode As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise supporting document reference data.
    ''' </summary>
    <Serializable()> _
    Public Structure structSupportingDocumentReference
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        ''' <summary>
        ''' Only the DocumentID and FileName strings are stored. The document's contents are not
        ''' part of this record.
        ''' </summary>
        Dim DocumentID As String
        Dim FileName As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise invoice data.
    ''' </summary>
    <Serializable()> _
    Public Structure structInvoice
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        Dim InvoiceNumber As String
        ''' <summary>
        ''' InvoiceDate and InvoiceDateText are stored independently. Setting one does not update
        ''' the other, so a reader must know which one was filled.
        ''' </summary>
        Dim InvoiceDate As Date
        Dim InvoiceDateText As String
        Dim AdValoremRateIndicator As Boolean
        Dim SupplierImporterRelationshipOtherThanOrdinary As Boolean
        Dim SupplierManufacturerShortCode As String
        Dim SupplierManufacturerCode As String
        Dim SupplierManufacturerName1 As String
        Dim SupplierManufacturerName2 As String
        Dim SupplierManufacturerName3 As String
        Dim UnitPriceTermType As String
        ''' <summary>
        ''' Each charge below comes as a group of Amount, CurrencyCode, ExchangeRate and, for most,
        ''' a Percent field. Nothing here works out one from another. For example, setting
        ''' FreightChargePercent to 5 leaves FreightChargeAmount at 0 unless other code computes it.
        ''' </summary>
        Dim TotalInvoiceAmount As Double
        Dim TotalInvoiceCurrencyCode As String
        Dim TotalInvoiceExchangeRate As Double
        Dim OptionalItemChargeAmount As Double
        Dim OptionalItemChargeCurrencyCode As String
        Dim OptionalItemChargeExchangeRate As Double
        Dim FreightChargeAmount As Double
        Dim FreightChargeCurrencyCode As String
        Dim FreightChargeExchangeRate As Double
        Dim FreightChargePercent As Double
        Dim InsuranceChargeAmount As Double
        Dim InsuranceChargeCurrencyCode As String
        Dim InsuranceChargeExchangeRate As Double
        Dim InsuranceChargePercent As Double
        Dim OtherTaxableChargeAmount As Double
        Dim OtherTaxableChargeCurrencyCode As String
        Dim OtherTaxableChargeExchangeRate As Double
        Dim OtherTaxableChargePercent As Double
        Dim OtherTaxableCommissionChargeAmount As Double
        Dim OtherTaxableCommissionChargeCurrencyCode As String
        Dim OtherTaxableCommissionChargeExchangeRate As Double
        Dim OtherTaxableCommissionChargePercent As Double
        ''' <summary>
        ''' The commission, discount and "others" groups follow the same Amount, CurrencyCode,
        ''' ExchangeRate and Percent layout as the charges above. A Discount amount is held as a
        ''' positive or negative Double just as given; no sign rule is applied here.
        ''' </summary>
        Dim OtherTaxableDiscountChargeAmount As Double
        Dim OtherTaxableDiscountChargeCurrencyCode As String
        Dim OtherTaxableDiscountChargeExchangeRate As Double
        Dim OtherTaxableDiscountChargePercent As Double
        Dim OtherTaxableOthersChargeAmount As Double
        Dim OtherTaxableOthersChargeCurrencyCode As String
        Dim OtherTaxableOthersChargeExchangeRate As Double
        Dim OtherTaxableOthersChargePercent As Double
        ''' <summary>
        ''' FOBAmount, CAndFAmount, CIFAmount and CustomValue are stored values, not computed ones.
        ''' Changing a charge above does not change them.
        ''' </summary>
        Dim FOBAmount As Double
        Dim CAndFAmount As Double
        Dim CIFAmount As Double
        Dim CustomValue As Double
        ''' <summary>
        ''' UseInvoiceIndicator and VehicleIndicator are plain Booleans that default to False. No
        ''' field in this structure depends on them.
        ''' </summary>
        Dim UseInvoiceIndicator As Boolean
        Dim VehicleIndicator As Boolean
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise summary data.
    ''' </summary>
    <Serializable()> _
    Public Structure structSummary
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        ''' <summary>
        ''' NumberOfItems is stored separately from any Items array. For example, a message whose
        ''' Items array has 3 elements and whose NumberOfItems is 2 is accepted as is.
        ''' </summary>
        Dim NumberOfItems As Integer
        ''' <summary>
        ''' The totals are Doubles, so sums of amounts carry binary rounding. Adding 0.1 and 0.2
        ''' gives 0.30000000000000004, not exactly 0.3, so comparing a stored total with a sum of
        ''' item amounts needs rounding or a tolerance.
        ''' </summary>
        Dim TotalCIFFOBAmount As Double
        Dim TotalOuterPackValue As Double
        Dim TotalOuterPackUOM As String
        Dim TotalGrossWeightValue As Double
        Dim TotalGrossWeightUOM As String
        Dim TotalGoodsServicesTaxAmount As Double
        Dim TotalExciseDutyAmount As Double
        Dim TotalCustomsDutyAmount As Double
        Dim TotalOtherTaxAmount As Double
        Dim TotalAmountPayable As Double
        Dim TotalGoodsServicesTaxRefundAmount As Double
        Dim TotalExciseDutyRefundAmount As Double
        Dim TotalCustomsDutyRefundAmount As Double
        Dim TotalOtherTaxRefundAmount As Double
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise item data.
    ''' </summary>
    <Serializable()> _
    Public Structure structItem
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        Dim HSCode As String
        Dim ShortCode As String
        Dim HSType As String
        Dim DutyRateType As String
        Dim DutiableIndicator As Boolean
        Dim ControlledIndicator As Boolean
        ''' <summary>
        ''' Each quantity field below is paired with a String unit field named UOM. The number alone
        ''' does not say what it measures, and nothing here checks that the unit is present.
        ''' </summary>
        Dim ItemQuantity As Double
        Dim ItemUOM As String
        Dim TotalDutiableQuantity As Double
        Dim TotalDutiableUOM As String
        Dim DutiableQuantity As Double
        Dim DutiableUOM As String
        ''' <summary>
        ''' AlcoholPercentQuantity is a Double with its own unit field, unlike
        ''' GoodsServicesTaxPercent further down, which is an Integer with no unit.
        ''' </summary>
        Dim AlcoholPercentQuantity As Double
        Dim AlcoholPercentUOM As String
        Dim CountryOrigin As String
        Dim CIFFOBAmount As Double
        Dim LastSellingPriceAmount As Double
        Dim UnitPriceAmount As Double
        Dim UnitPriceCurrencyCode As String
        Dim UnitPriceExchangeRate As Double
        Dim OptionalItemChargeAmount As Double
        Dim OptionalItemChargeCurrencyCode As String
        Dim OptionalItemChargeExchangeRate As Double
        Dim BrandName As String
        Dim ModelDescription As String
        ''' <summary>
        ''' DangerousGoodsIndicator is a String, whereas DutiableIndicator and ControlledIndicator
        ''' above are Booleans. Code that tests it must compare text, not True or False.
        ''' </summary>
        Dim DangerousGoodsIndicator As String
        ''' <summary>
        ''' The four pack levels, Outer, In, Inner and Inmost, each hold an Integer count and a unit
        ''' string. A fractional count such as 2.5 cannot be stored here, unlike ItemQuantity, which
        ''' is a Double.
        ''' </summary>
        Dim OuterPackQuantity As Integer
        Dim OuterPackUOM As String
        Dim InPackQuantity As Integer
        Dim InPackUOM As String
        Dim InnerPackQuantity As Integer
        Dim InnerPackUOM As String
        Dim InmostPackQuantity As Integer
        Dim InmostPackUOM As String
        Dim CurrentLotNumber As String
        Dim PreviousLotNumber As String
        Dim Marking As String
        ''' <summary>
        ''' The item keeps its own inward and outward MAWBOUCROBL and HAWBHUCRHBL numbers, separate
        ''' from the MAWBOUCROBLNumber on the transport records. Nothing here keeps them matching.
        ''' </summary>
        Dim InMAWBOUCROBLNumber As String
        Dim OutMAWBOUCROBLNumber As String
        Dim InHAWBHUCRHBLNumber As String
        Dim OutHAWBHUCRHBLNumber As String
        Dim ItemInvoiceNumber As String
        Dim EngineCapacityValue As Double
        Dim EngineCapacityCode As String
        Dim VehicleType As String
        Dim VehicleRegistrationNumber As String
        Dim OriginalRegistrationDate As Date
        Dim PreferentialCode As String
        ''' <summary>
        ''' GoodsServicesTaxPercent holds whole numbers only, and GoodsServicesTaxAmount beside it
        ''' is stored, not derived. Changing the percent does not change the amount.
        ''' </summary>
        Dim GoodsServicesTaxPercent As Integer
        Dim GoodsServicesTaxAmount As Double
        ''' <summary>
        ''' Each duty or tax below pairs a rate value with a rate unit and an amount. For example, a
        ''' rate of 2 with a unit string still leaves the amount at whatever was assigned; nothing
        ''' multiplies it out here.
        ''' </summary>
        Dim ExciseDutyRateValue As Double
        Dim ExciseDutyRateUOM As String
        Dim ExciseDutyRateAmount As Double
        Dim CustomsDutyRateValue As Double
        Dim CustomsDutyRateUOM As String
        Dim CustomsDutyRateAmount As Double
        Dim OtherTaxRateValue As Double
        Dim OtherTaxRateUOM As String
        Dim OtherTaxAmount As Double
        Dim GoodsServicesTaxRefundAmount As Double
        Dim ExciseDutyRefundAmount As Double
        Dim CustomsDutyRefundAmount As Double
        Dim OtherTaxRefundAmount As Double
        ''' <summary>
        ''' ItemDescriptions, ItemMarksAndNumbers and ItemCASCProducts are each Nothing until
        ''' assigned. Any of them may be missing on a given item, so each needs its own Nothing
        ''' check before it is read.
        ''' </summary>
        Dim ItemDescriptions() As structItemDescription
        Dim ItemMarksAndNumbers() As structItemMarksAndNumbers
        Dim ItemCASCProducts() As structItemCASCProduct
        ''' <summary>
        ''' ItemCertificate is held by value, not as an array. Every item therefore carries exactly
        ''' one certificate record, which keeps default field values when unused, and copying an
        ''' item copies all of its fields.
        ''' </summary>
        Dim ItemCertificate As structItemCertificate
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
        Dim ItemCertficateCDSIndicator As Boolean
    End Structure

    ''' <summary>
    ''' Structure used to serialise item description data.
    ''' </summary>
    <Serializable()> _
    Public Structure structItemDescription
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        ''' <summary>
        ''' ItemNumber is a plain Integer. Nothing in these types fills it from the item that the
        ''' description sits under.
        ''' </summary>
        Dim ItemNumber As Integer
        Dim DescriptionType As String
        Dim SequenceNumber As Integer
        ''' <summary>
        ''' The eleven Description fields are fixed text slots. Longer text has to be split across
        ''' them by the code that fills them, and a twelfth line has no place.
        ''' </summary>
        Dim Description1 As String
        Dim Description2 As String
        Dim Description3 As String
        Dim Description4 As String
        Dim Description5 As String
        Dim Description6 As String
        Dim Description7 As String
        Dim Description8 As String
        Dim Description9 As String
        Dim Description10 As String
        Dim Description11 As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise item marks and numbers data.
    ''' </summary>
    <Serializable()> _
    Public Structure structItemMarksAndNumbers
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim ItemNumber As Integer
        Dim SequenceNumber As Integer
        Dim MarksAndNumbers As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise item CASC product data.
    ''' </summary>
    <Serializable()> _
    Public Structure structItemCASCProduct
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim ItemNumber As Integer
        Dim SequenceNumber As Integer
        Dim CASCProductCode As String
        Dim CASCProductQuantity As Double
        Dim CASCProductUOM As String
        ''' <summary>
        ''' The additionals array sits inside a product, which sits inside the item's
        ''' ItemCASCProducts array. Reaching
        ''' Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k) means checking each of the
        ''' three arrays for Nothing along the way.
        ''' </summary>
        Dim ItemCASCProductAdditionals() As structItemCASCProductAdditional
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise item CASC additional data.
    ''' </summary>
    <Serializable()> _
    Public Structure structItemCASCProductAdditional
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim ItemNumber As Integer
        Dim SequenceNumber As Integer
        Dim CASCProductCode As String
        ''' <summary>
        ''' AdditionalSequenceNumber numbers the entries within one product. SequenceNumber and
        ''' CASCProductCode repeat the parent product's values, which nothing here keeps in step.
        ''' </summary>
        Dim AdditionalSequenceNumber As Integer
        Dim CASCCodeOne As String
        Dim CASCCodeTwo As String
        Dim CASCCodeThree As String
        Dim EndUseDescription1 As String
        Dim EndUseDescription2 As String
        Dim EndUseDescription3 As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise item certificate data.
    ''' </summary>
    <Serializable()> _
    Public Structure structItemCertificate
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim ItemNumber As Integer
        ''' <summary>
        ''' ItemCertificateQuantity and ItemValue are independent of the owning item's ItemQuantity
        ''' and CIFFOBAmount. Nothing here copies or checks one against the other.
        ''' </summary>
        Dim ItemCertificateQuantity As Double
        Dim ItemCertificateUOM As String
        Dim ItemValue As Double
        Dim CIFFOBAmount As Double
        Dim ManufacturingCostDate As Date
        Dim TextileCategoryCode As String
        Dim TextileQuotaQuantity As Double
        Dim TextileQuotaUOM As String
        Dim ItemInvoiceNumber As String
        Dim ItemInvoiceDate As Date
        Dim OriginCriterion1 As String
        Dim OriginCriterion2 As String
        Dim OriginCriterion3 As String
        Dim CertificateHSCode As String
        Dim ContentPercent As Integer
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
        ''' <summary>
        ''' This ItemDescriptions array belongs to the certificate and is separate from the owning
        ''' item's ItemDescriptions. Both use structItemDescription, but filling one leaves the
        ''' other Nothing.
        ''' </summary>
        Dim ItemDescriptions() As structItemDescription
    End Structure

    ''' <summary>
    ''' Structure used to serialise licence data.
    ''' </summary>
    <Serializable()> _
    Public Structure structLicence
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        Dim IDNumber As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise permit data.
    ''' </summary>
    <Serializable()> _
    Public Structure structPermit
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim PermitNumber As String
        Dim CertificateNumber As String
        ''' <summary>
        ''' The permit holds several independent Date fields. Any that are unset read as
        ''' Date.MinValue, and nothing here checks that PermitValidityStartDate comes before
        ''' PermitValidityEndDate.
        ''' </summary>
        Dim PermitApprovalDate As Date
        Dim CertificateApprovalDate As Date
        Dim OriginalApprovalDate As Date
        Dim PermitValidityStartDate As Date
        Dim PermitValidityEndDate As Date
        Dim CAApprovalDateTime As Date
        Dim PermitApprovalDateTime As Date
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
        ''' <summary>
        ''' The three condition arrays share one element type. Which group a condition belongs to is
        ''' known only from the field that holds it, and the ConditionType string inside each
        ''' element is not checked against that field.
        ''' </summary>
        Dim CAApprovalCondition() As structPermitApprovalCondition
        Dim REApprovalCondition() As structPermitApprovalCondition
        Dim SCApprovalCondition() As structPermitApprovalCondition
    End Structure

    ''' <summary>
    ''' Structure used to serialise permit approval condition data.
    ''' </summary>
    <Serializable()> _
    Public Structure structPermitApprovalCondition
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        Dim AgencyCode As String
        Dim ConditionCode As String
        Dim ConditionCodeDescription1 As String
        Dim ConditionCodeDescription2 As String
        Dim ConditionCodeDescription3 As String
        Dim ConditionCodeDescription4 As String
        Dim ConditionCodeDescription5 As String
        Dim ConditionCodeDescription6 As String
        Dim ConditionCodeDescription7 As String
        Dim ConditionType As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise update data.
    ''' </summary>
    <Serializable()> _
    Public Structure structUpdate
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim CertificateNumber As String
        Dim UpdateIndicatorCode As String
        ''' <summary>
        ''' UpdateRequestNumber is an Integer, while UpdatePermitNumber and ReplacementPermitNumber
        ''' are Strings. A numeric-looking permit number is therefore compared as text.
        ''' </summary>
        Dim UpdateRequestNumber As Integer
        Dim UpdatePermitNumber As String
        Dim ReplacementPermitNumber As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
        ''' <summary>
        ''' Refund and Amendment are held by value, so every update carries one of each, with
        ''' default fields when unused.
        ''' </summary>
        Dim Refund As structRefund
        Dim Amendment As structAmendment
    End Structure

    ''' <summary>
    ''' Structure used to serialise update permit SC information data.
    ''' </summary>
    <Serializable()> _
    Public Structure structUpdatePermitSCInformation
        ''' <summary>
        ''' The update summary codes are five fixed String slots, with UpdateType held beside them
        ''' as free text.
        ''' </summary>
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        Dim UpdateSummaryCode1 As String
        Dim UpdateSummaryCode2 As String
        Dim UpdateSummaryCode3 As String
        Dim UpdateSummaryCode4 As String
        Dim UpdateSummaryCode5 As String
        Dim UpdateType As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise refund data.
    ''' </summary>
    <Serializable()> _
    Public Structure structRefund
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim RefundReferenceNumber As String
        ''' <summary>
        ''' ReasonCode is kept apart from the four free-text Reason lines. Nothing here checks one
        ''' against the other.
        ''' </summary>
        Dim ReasonCode As String
        Dim Reason1 As String
        Dim Reason2 As String
        Dim Reason3 As String
        Dim Reason4 As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise Trade Net message data.
    ''' </summary>
    <Serializable()> _
    Public Structure structTradeNetMessage
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim MessageType As String
        ''' <summary>
        ''' MessageStatus and DocumentStatus are free Strings. The set of allowed values is not
        ''' enforced by this type.
        ''' </summary>
        Dim MessageStatus As String
        Dim DocumentStatus As String
        Dim SentInterchangeNumber As String
        Dim ReceivedInterchangeNumber As String
        ''' <summary>
        ''' The four lifecycle dates are independent fields. A message that was never submitted or
        ''' received still holds Date.MinValue in DateSubmitted and DateReceived.
        ''' </summary>
        Dim DateCreated As Date
        Dim DateSubmitted As Date
        Dim DateReceived As Date
        Dim DateLastSaved As Date
        Dim TaskID As String
        Dim TimeStamp As Date
        Dim PermitPrintIndicator As Boolean
    End Structure

    ''' <summary>
    ''' Structure used to serialise status header data.
    ''' </summary>
    <Serializable()> _
    Public Structure structStatusHeader
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim StatusType As String
        Dim PermitNumber As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise status message data.
    ''' </summary>
    <Serializable()> _
    Public Structure structStatusMessage
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim SequenceNumber As Integer
        Dim StatusType As String
        ''' <summary>
        ''' ErrorID is a String here, while structStatusMessageDetail.ErrorID is an Integer.
        ''' Matching a detail to its message therefore needs a conversion between the two.
        ''' </summary>
        Dim ErrorID As String
        Dim ConditionCode As String
        Dim MessageDescription1 As String
        Dim MessageDescription2 As String
        Dim ErrorSequence As Integer
        Dim ErrorTrace1 As String
        Dim ErrorTrace2 As String
        Dim ErrorTrace3 As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
        ''' <summary>
        ''' StatusMessageDetail is Nothing until assigned, so a status message with no detail rows
        ''' and one whose array was never set look different to a reader.
        ''' </summary>
        Dim StatusMessageDetail() As structStatusMessageDetail
    End Structure

    ''' <summary>
    ''' Structure used to serialise status message detail data.
    ''' </summary>
    <Serializable()> _
    Public Structure structStatusMessageDetail
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim ErrorID As Integer
        Dim SequenceNumber As Integer
        Dim ErrorTrace As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise fee message permit data.
    ''' </summary>
    <Serializable()> _
    Public Structure structFEEMSGPermit
        ''' <summary>
        ''' Apart from the three approval condition arrays, this structure has the same fields as
        ''' structPermit. Visual Basic gives no conversion between the two structures, so moving
        ''' data from one to the other means copying each field by hand.
        ''' </summary>
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim PermitNumber As String
        Dim CertificateNumber As String
        Dim PermitApprovalDate As Date
        Dim CertificateApprovalDate As Date
        Dim OriginalApprovalDate As Date
        Dim PermitValidityStartDate As Date
        Dim PermitValidityEndDate As Date
        Dim CAApprovalDateTime As Date
        Dim PermitApprovalDateTime As Date
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to serialise fee message detail data.
    ''' </summary>
    <Serializable()> _
    Public Structure structFeeMessageDetail
        Dim JobNumber As String
        Dim CRNumber As String
        Dim UserID As String
        Dim ReferenceID As String
        ''' <summary>
        ''' FeeAmount is a Double paired with a FeeCurrencyCode string. No exchange rate is held, so
        ''' the amount stays in that currency.
        ''' </summary>
        Dim FeeAmount As Double
        Dim FeeCurrencyCode As String
        Dim FeeDate As Date
        Dim FeeRemarks1 As String
        Dim FeeRemarks2 As String
        Dim CompleteIndicator As Boolean
        Dim TaskID As String
        Dim TimeStamp As Date
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete fee message
    ''' </summary>
    <Serializable()> _
    Public Structure structFeeMessage
        ''' <summary>
        ''' A fee message holds exactly one detail record and one permit by value, while Licence is
        ''' an array that may be Nothing or hold several entries.
        ''' </summary>
        Dim TradeNetMessage As structTradeNetMessage
        Dim Header As structHeader
        Dim Licence() As structLicence
        Dim FeeMessageDetail As structFeeMessageDetail
        Dim Permit As structFEEMSGPermit
    End Structure

    ''' <summary>
    ''' Structure used to complete all fields related to Certificate of Origin
    ''' </summary>
    <Serializable()> _
    Public Structure structCertificateOfOrigin
        ''' <summary>
        ''' The certificate-of-origin message has a single Certificate by value plus the usual
        ''' repeating arrays. Unlike the inward and outward messages, it has no Cargo, Licences or
        ''' Invoices fields.
        ''' </summary>
        Dim TradeNetMessage As structTradeNetMessage
        Dim Header As structHeader
        Dim HeaderRemarks() As structHeaderRemarks
        Dim Certificate As structCertificate
        Dim Transports() As structTransport
        Dim Parties() As structParty
        Dim SupportingDocumentReferences() As structSupportingDocumentReference
        Dim Items() As structItem
        Dim Summary As structSummary
    End Structure

    ''' <summary>
    ''' Structure used to complete Certificate of Origin Approval
    ''' </summary>
    <Serializable()> _
    Public Structure structCertificateOfOriginApproval
        ''' <summary>
        ''' The whole certificate-of-origin message is nested by value, so assigning an approval
        ''' copies that entire structure, while every array inside it remains shared with the
        ''' source.
        ''' </summary>
        Dim CertificateOfOrigin As structCertificateOfOrigin
        Dim PermitApprovalCondition() As structPermitApprovalCondition
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to handle error message
    ''' </summary>
    <Serializable()> _
    Public Structure structErrorMessage
        ''' <summary>
        ''' The error message is a TradeNetMessage, a Header and an array of StatusMessage records.
        ''' The rejection message below has the same parts plus a StatusHeader.
        ''' </summary>
        Dim TradeNetMessage As structTradeNetMessage
        Dim Header As structHeader
        Dim StatusMessage() As structStatusMessage
    End Structure

    ''' <summary>
    ''' Structure used to handle rejection message
    ''' </summary>
    <Serializable()> _
    Public Structure structRejectionMessage
        Dim TradeNetMessage As structTradeNetMessage
        Dim StatusMessage() As structStatusMessage
        Dim StatusHeader As structStatusHeader
        Dim Header As structHeader
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete inward message
    ''' </summary>
    <Serializable()> _
    Public Structure structInNonPayment
        ''' <summary>
        ''' This inward message is the only one of the full message types here with a Permits array.
        ''' Cargo is held by value, and the other repeating parts are arrays that may be Nothing.
        ''' </summary>
        Dim TradeNetMessage As structTradeNetMessage
        Dim Header As structHeader
        Dim HeaderRemarks() As structHeaderRemarks
        Dim HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode
        Dim Cargo As structCargo
        Dim CargoTransportEquipments() As structCargoTransportEquipment
        Dim Transports() As structTransport
        Dim Parties() As structParty
        Dim Permits() As structPermit
        Dim Licences() As structLicence
        Dim SupportingDocumentReferences() As structSupportingDocumentReference
        Dim Invoices() As structInvoice
        Dim Items() As structItem
        Dim Summary As structSummary
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete inward message with update
    ''' </summary>
    <Serializable()> _
    Public Structure structInNonPaymentUpdate
        ''' <summary>
        ''' The wrapper holds its own Refund, Amendment and Header alongside the Refund and
        ''' Amendment nested in Update and the Header nested in InNonPayment. These are separate
        ''' copies, and nothing here keeps them the same.
        ''' </summary>
        Dim InNonPayment As structInNonPayment
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Amendment As structAmendment
        Dim Header As structHeader
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete inward message and permit approval
    ''' </summary>
    <Serializable()> _
    Public Structure structInNonPaymentPermit
        ''' <summary>
        ''' The wrapper's single Permit is separate from the Permits array inside InNonPayment.
        ''' Setting one does not fill the other.
        ''' </summary>
        Dim InNonPayment As structInNonPayment
        Dim Permit As structPermit
    End Structure


    ''' <summary>
    ''' Structure used to handle the complete inward message with update and permit approval
    ''' </summary>
    <Serializable()> _
    Public Structure structInNonPaymentUpdatePermit
        ''' <summary>
        ''' This wrapper carries Update, Refund and Permit but, unlike structInNonPaymentUpdate, no
        ''' Amendment or Header of its own. Any amendment is reachable only through
        ''' Update.Amendment.
        ''' </summary>
        Dim InNonPayment As structInNonPayment
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete inward message
    ''' </summary>
    <Serializable()> _
    Public Structure structInPayment
        ''' <summary>
        ''' This message has the same parts as structInNonPayment except that there is no Permits
        ''' array.
        ''' </summary>
        Dim TradeNetMessage As structTradeNetMessage
        Dim Header As structHeader
        Dim HeaderRemarks() As structHeaderRemarks
        Dim HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode
        Dim Cargo As structCargo
        Dim CargoTransportEquipments() As structCargoTransportEquipment
        Dim Transports() As structTransport
        Dim Parties() As structParty
        Dim Licences() As structLicence
        Dim SupportingDocumentReferences() As structSupportingDocumentReference
        Dim Invoices() As structInvoice
        Dim Items() As structItem
        Dim Summary As structSummary
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete inward message with update
    ''' </summary>
    <Serializable()> _
    Public Structure structInPaymentUpdate
        ''' <summary>
        ''' The wrapper follows the same pattern as structInNonPaymentUpdate. Its top-level Refund,
        ''' Amendment and Header are copies kept apart from those inside Update and InPayment.
        ''' </summary>
        Dim InPayment As structInPayment
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Amendment As structAmendment
        Dim Header As structHeader
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete inward message and permit approval
    ''' </summary>
    <Serializable()> _
    Public Structure structInPaymentPermit
        Dim InPayment As structInPayment
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete inward message with update and permit approval
    ''' </summary>
    <Serializable()> _
    Public Structure structInPaymentUpdatePermit
        ''' <summary>
        ''' As with the other Update and Permit wrappers, there is no separate Amendment or Header
        ''' field. Those are reached through Update and InPayment.
        ''' </summary>
        Dim InPayment As structInPayment
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete transhipment movement message 
    ''' </summary>
    <Serializable()> _
    Public Structure structTranshipmentMovement
        ''' <summary>
        ''' The transhipment message matches structInPayment except that it has no Invoices array.
        ''' </summary>
        Dim TradeNetMessage As structTradeNetMessage
        Dim Header As structHeader
        Dim HeaderRemarks() As structHeaderRemarks
        Dim HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode
        Dim Cargo As structCargo
        Dim CargoTransportEquipments() As structCargoTransportEquipment
        Dim Transports() As structTransport
        Dim Parties() As structParty
        Dim Licences() As structLicence
        Dim SupportingDocumentReferences() As structSupportingDocumentReference
        Dim Items() As structItem
        Dim Summary As structSummary
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete transhipment movement message with update
    ''' </summary>
    <Serializable()> _
    Public Structure structTranshipmentMovementUpdate
        ''' <summary>
        ''' The top-level Refund, Amendment and Header sit beside the ones inside Update and
        ''' TranshipmentMovement. Nothing in this type links the copies.
        ''' </summary>
        Dim TranshipmentMovement As structTranshipmentMovement
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Amendment As structAmendment
        Dim Header As structHeader
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete transhipment movement message and permit
    ''' </summary>
    <Serializable()> _
    Public Structure structTranshipmentMovementPermit
        Dim TranshipmentMovement As structTranshipmentMovement
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete transhipment movement message with update and permit
    ''' </summary>
    <Serializable()> _
    Public Structure structTranshipmentMovementUpdatePermit
        Dim TranshipmentMovement As structTranshipmentMovement
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete outward message
    ''' </summary>
    <Serializable()> _
    Public Structure structOutward
        ''' <summary>
        ''' The outward message is the only one of these full message types to carry a Certificate
        ''' field, which is held by value. The remaining parts mirror the transhipment message.
        ''' </summary>
        Dim TradeNetMessage As structTradeNetMessage
        Dim Header As structHeader
        Dim HeaderRemarks() As structHeaderRemarks
        Dim HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode
        Dim Certificate As structCertificate
        Dim Cargo As structCargo
        Dim CargoTransportEquipments() As structCargoTransportEquipment
        Dim Transports() As structTransport
        Dim Parties() As structParty
        Dim Licences() As structLicence
        Dim SupportingDocumentReferences() As structSupportingDocumentReference
        Dim Items() As structItem
        Dim Summary As structSummary
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete outward message with update
    ''' </summary>
    <Serializable()> _
    Public Structure structOutwardUpdate
        ''' <summary>
        ''' The same wrapper pattern applies here: the top-level Refund, Amendment and Header are
        ''' separate from the copies nested in Update and Outward.
        ''' </summary>
        Dim Outward As structOutward
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Amendment As structAmendment
        Dim Header As structHeader
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete outward message and permit
    ''' </summary>
    <Serializable()> _
    Public Structure structOutwardPermit
        Dim Outward As structOutward
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to handle the complete outward message with update and permit
    ''' </summary>
    <Serializable()> _
    Public Structure structOutwardUpdatePermit
        Dim Outward As structOutward
        Dim Update As structUpdate
        Dim Refund As structRefund
        Dim Permit As structPermit
    End Structure

    ''' <summary>
    ''' Structure used to serialise submitted declaration data.
    ''' </summary>
    <Serializable()> _
    Public Structure structSubmittedDeclaration
        ''' <summary>
        ''' This record is flat. It has no CRNumber, CompleteIndicator, TaskID or TimeStamp, and no
        ''' arrays, so copying it copies all of its data.
        ''' </summary>
        Dim JobNumber As String
        Dim UserID As String
        Dim PermitNumber As String
        Dim PermitApprovalDate As Date
        Dim PreviousPermitNumber As String
        ''' <summary>
        ''' Each party name is split over three numbered fields, with separate inward and outward
        ''' carrier names. A declaration with only one direction leaves the other direction's fields
        ''' as Nothing.
        ''' </summary>
        Dim ImporterName1 As String
        Dim ImporterName2 As String
        Dim ImporterName3 As String
        Dim ExporterName1 As String
        Dim ExporterName2 As String
        Dim ExporterName3 As String
        Dim InCarrierName1 As String
        Dim InCarrierName2 As String
        Dim InCarrierName3 As String
        Dim OutCarrierName1 As String
        Dim OutCarrierName2 As String
        Dim OutCarrierName3 As String
        Dim InVesselFlightNumber As String
        Dim CountryOfOrigin As String
        Dim PortOfLoading As String
        Dim InTransportMAWBOBL As String
        Dim InItemMAWBOBL As String
        Dim InItemHAWBHBL As String
        Dim OutVesselFlightNumber As String
        Dim CountryOfDestination As String
        Dim PortOfDischarge As String
        Dim OutTransportMAWBOBL As String
        Dim OutItemMAWBOBL As String
        Dim OutItemHAWBHBL As String
        ''' <summary>
        ''' The duty and total amounts are stored Doubles and are not summed from any item data
        ''' here. TotalNumberOfItems is likewise not tied to any array.
        ''' </summary>
        Dim CustomsDutyAmount As Double
        Dim ExciseDutyAmount As Double
        Dim TotalCIFFOB As Double
        Dim TotalGST As Double
        Dim TotalAmountPayable As Double
        Dim TotalNumberOfItems As Integer
        ''' <summary>
        ''' GSTRate is an Integer, so it holds whole rates only, in the same way as
        ''' GoodsServicesTaxPercent on structItem.
        ''' </summary>
        Dim GSTRate As Integer
    End Structure

End Namespace
