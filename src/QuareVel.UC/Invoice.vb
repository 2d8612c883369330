Imports CalnoRix.Utilities
Imports QuareVel.Shared

''' <summary>
''' Business object for one invoice row. It keeps edited values in backing fields and the last
''' loaded or written record in msInvoice. Save and Update write only when no rule is broken and the
''' object is dirty.
''' </summary>
Public Class Invoice
    Inherits TradEConnectUC.BusinessBase
#Region "Events"


    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region "Fields"

    ''' <summary>
    ''' Snapshot of the record as last loaded or last handed to the data component. LoadObject and
    ''' Rollback read from it, and Save and Update write into it before each call.
    ''' </summary>
    Private msInvoice As QuareVel.Shared.Structures.structInvoice
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Int32 = 0
    Private mstrInvoiceNumber As String = ""
    Private mdteInvoiceDate As Date = CalnoRixConstant.MinDate
    Private mstrInvoiceDateText As String = ""
    Private mbolAdValoremRateIndicator As Boolean = False
    Private mbolSupplierImporterRelationshipOtherThanOrdinary As Boolean = False
    Private mstrSupplierManufacturerShortCode As String = ""
    Private mstrSupplierManufacturerCode As String = ""
    Private mstrSupplierManufacturerName1 As String = ""
    Private mstrSupplierManufacturerName2 As String = ""
    Private mstrSupplierManufacturerName3 As String = ""
    Private mstrUnitPriceTermType As String = ""
    Private mdblTotalInvoiceAmount As Double = 0
    Private mstrTotalInvoiceCurrencyCode As String = ""
    Private mdblTotalInvoiceExchangeRate As Double = 0
    Private mdblOptionalItemChargeAmount As Double = 0
    Private mstrOptionalItemChargeCurrencyCode As String = ""
    Private mdblOptionalItemChargeExchangeRate As Double = 0
    Private mdblFreightChargeAmount As Double = 0
    Private mstrFreightChargeCurrencyCode As String = ""
    Private mdblFreightChargeExchangeRate As Double = 0
    Private mdblFreightChargePercent As Double = 0
    Private mdblInsuranceChargeAmount As Double = 0
    Private mstrInsuranceChargeCurrencyCode As String = ""
    Private mdblInsuranceChargeExchangeRate As Double = 0
    Private mdblInsuranceChargePercent As Double = 0
    Private mdblOtherTaxableChargeAmount As Double = 0
    Private mstrOtherTaxableChargeCurrencyCode As String = ""
    Private mdblOtherTaxableChargeExchangeRate As Double = 0
    Private mdblOtherTaxableChargePercent As Double = 0
    Private mdblOtherTaxableCommissionChargeAmount As Double = 0
    Private mstrOtherTaxableCommissionChargeCurrencyCode As String = ""
    Private mdblOtherTaxableCommissionChargeExchangeRate As Double = 0
    Private mdblOtherTaxableCommissionChargePercent As Double = 0
    Private mdblOtherTaxableDiscountChargeAmount As Double = 0
    Private mstrOtherTaxableDiscountChargeCurrencyCode As String = ""
    Private mdblOtherTaxableDiscountChargeExchangeRate As Double = 0
    Private mdblOtherTaxableDiscountChargePercent As Double = 0
    Private mdblOtherTaxableOthersChargeAmount As Double = 0
    Private mstrOtherTaxableOthersChargeCurrencyCode As String = ""
    Private mdblOtherTaxableOthersChargeExchangeRate As Double = 0
    Private mdblOtherTaxableOthersChargePercent As Double = 0
    Private mdblFOBAmount As Double = 0
    Private mdblCAndFAmount As Double = 0
    Private mdblCIFAmount As Double = 0
    Private mdblCustomValue As Double = 0
    Private mbolUseInvoiceIndicator As Boolean = False
    Private mbolVehicleIndicator As Boolean = False
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a DateTime is DateTime.MinValue. Unless TimeStamp is set, Save and Update pass
    ''' back the value read at load unchanged.
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing
    Private mstrKey As String = ""

#End Region

#Region "Properties"

    ''' <summary>
    ''' The checks from these attributes run only when a setter calls Validate outside Loading.
    ''' Values copied in by LoadObject are never checked on the way in.
    ''' </summary>
    <Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(12), Business.Rules.Base.Attributes.DisplayNameAttribute("Job Number"), Business.Rules.Base.Attributes.NotNullAttribute()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' There is no equality check here, unlike most of the properties below. Every set
            ' outside Loading validates, even when the value is unchanged.
            mstrJobNumber = Value
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.NotNullAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(20), Business.Rules.Base.Attributes.DisplayNameAttribute("CR Number")> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then
                Validate("CRNumber")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.NotNullAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(18), Business.Rules.Base.Attributes.DisplayNameAttribute("User ID")> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.NotNullAttribute(), Business.Rules.Base.Attributes.MaxLengthAttribute(2), Business.Rules.Base.Attributes.DisplayNameAttribute("Sequence Number")> _
    Public Property SequenceNumber() As Int32
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Int32)
            ' SequenceNumber is one of the four key values passed to Load, Delete and Update,
            ' along with JobNumber, CRNumber and UserID.
            mintSequenceNumber = Value
            If Not Loading Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Invoice Number")> _
    Public Property InvoiceNumber() As String
        Get
            Return mstrInvoiceNumber
        End Get
        Set(ByVal Value As String)
            ' Exact compare with no trim: setting an equal value returns before validation.
            ' Nothing compares equal to "", so setting Nothing over an empty number is ignored
            ' too.
            If mstrInvoiceNumber = Value Then Exit Property
            mstrInvoiceNumber = Value
            If Not Loading Then
                Validate("InvoiceNumber")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Invoice Date")> _
    Public Property InvoiceDate() As Date
        Get
            Return mdteInvoiceDate
        End Get
        Set(ByVal Value As Date)
            ' No change check and no validation. The value is stored as given, and the same is
            ' true of the Boolean indicators and TimeStamp.
            mdteInvoiceDate = Value
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(10), Business.Rules.Base.Attributes.DisplayNameAttribute("Invoice Date Text")> _
    Public Property InvoiceDateText() As String
        Get
            Return mstrInvoiceDateText
        End Get
        Set(ByVal Value As String)
            mstrInvoiceDateText = Value
            If Not Loading Then
                Validate("InvoiceDateText")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Ad Valorem Rate Indicator")> _
    Public Property AdValoremRateIndicator() As Boolean
        Get
            Return mbolAdValoremRateIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolAdValoremRateIndicator = Value
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(1), Business.Rules.Base.Attributes.DisplayNameAttribute("Supplier Importer Relationship Other Than Ordinary")> _
    Public Property SupplierImporterRelationshipOtherThanOrdinary() As Boolean
        Get
            Return mbolSupplierImporterRelationshipOtherThanOrdinary
        End Get
        Set(ByVal Value As Boolean)
            mbolSupplierImporterRelationshipOtherThanOrdinary = Value
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(20), Business.Rules.Base.Attributes.DisplayNameAttribute("Supplier Manufacturer Short Code")> _
    Public Property SupplierManufacturerShortCode() As String
        Get
            Return mstrSupplierManufacturerShortCode
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before the compare, but the new value is not. With "ABC
            ' " stored, setting "ABC" counts as equal, so the set is dropped and the trailing
            ' space stays. Setting "ABC " over a stored "ABC " counts as a change, so it is stored
            ' and validated again. VB compares Nothing as an empty string, so setting Nothing over
            ' "" is also dropped.
            If mstrSupplierManufacturerShortCode.Trim() = Value Then Exit Property
            mstrSupplierManufacturerShortCode = Value
            If Not Loading Then
                Validate("SupplierManufacturerShortCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(17), Business.Rules.Base.Attributes.DisplayNameAttribute("Supplier Manufacturer Code")> _
    Public Property SupplierManufacturerCode() As String
        Get
            Return mstrSupplierManufacturerCode
        End Get
        Set(ByVal Value As String)
            ' Same trimmed-stored compare as SupplierManufacturerShortCode: a new value that
            ' matches the trimmed stored value is ignored.
            If mstrSupplierManufacturerCode.Trim() = Value Then Exit Property
            mstrSupplierManufacturerCode = Value
            If Not Loading Then
                Validate("SupplierManufacturerCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(50), Business.Rules.Base.Attributes.DisplayNameAttribute("Supplier Manufacturer Name 1")> _
    Public Property SupplierManufacturerName1() As String
        Get
            Return mstrSupplierManufacturerName1
        End Get
        Set(ByVal Value As String)
            If mstrSupplierManufacturerName1.Trim() = Value Then Exit Property
            mstrSupplierManufacturerName1 = Value
            If Not Loading Then
                Validate("SupplierManufacturerName1")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(50), Business.Rules.Base.Attributes.DisplayNameAttribute("Supplier Manufacturer Name 2")> _
    Public Property SupplierManufacturerName2() As String
        Get
            Return mstrSupplierManufacturerName2
        End Get
        Set(ByVal Value As String)
            If mstrSupplierManufacturerName2.Trim() = Value Then Exit Property
            mstrSupplierManufacturerName2 = Value
            If Not Loading Then
                Validate("SupplierManufacturerName2")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(35), Business.Rules.Base.Attributes.DisplayNameAttribute("Supplier Manufacturer Name 3")> _
    Public Property SupplierManufacturerName3() As String
        Get
            Return mstrSupplierManufacturerName3
        End Get
        Set(ByVal Value As String)
            If mstrSupplierManufacturerName3.Trim() = Value Then Exit Property
            mstrSupplierManufacturerName3 = Value
            If Not Loading Then
                Validate("SupplierManufacturerName3")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Unit Price Term Type")> _
    Public Property UnitPriceTermType() As String
        Get
            Return mstrUnitPriceTermType
        End Get
        Set(ByVal Value As String)
            If mstrUnitPriceTermType.Trim() = Value Then Exit Property
            mstrUnitPriceTermType = Value
            If Not Loading Then
                Validate("UnitPriceTermType")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Total Invoice Amount")> _
    Public Property TotalInvoiceAmount() As Double
        Get
            Return mdblTotalInvoiceAmount
        End Get
        Set(ByVal Value As Double)
            ' Exact Double compare. Setting 100.0 over 100.0 returns before validation, while
            ' 100.0 over 100.00001 is stored and validated. The same holds for every Double
            ' property below.
            If mdblTotalInvoiceAmount = Value Then Exit Property
            mdblTotalInvoiceAmount = Value
            If Not Loading Then
                Validate("TotalInvoiceAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Total Invoice Currency Code")> _
    Public Property TotalInvoiceCurrencyCode() As String
        Get
            Return mstrTotalInvoiceCurrencyCode
        End Get
        Set(ByVal Value As String)
            ' Same trimmed compare as SupplierManufacturerShortCode. With "USD " stored, setting
            ' "USD" is dropped and the stored value keeps its trailing space.
            If mstrTotalInvoiceCurrencyCode.Trim() = Value Then Exit Property
            mstrTotalInvoiceCurrencyCode = Value
            If Not Loading Then
                Validate("TotalInvoiceCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Total Invoice Exchange Rate")> _
    Public Property TotalInvoiceExchangeRate() As Double
        Get
            Return mdblTotalInvoiceExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblTotalInvoiceExchangeRate = Value Then Exit Property
            mdblTotalInvoiceExchangeRate = Value
            If Not Loading Then
                Validate("TotalInvoiceExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Optional Item Charge Amount")> _
    Public Property OptionalItemChargeAmount() As Double
        Get
            Return mdblOptionalItemChargeAmount
        End Get
        Set(ByVal Value As Double)
            If mdblOptionalItemChargeAmount = Value Then Exit Property
            mdblOptionalItemChargeAmount = Value
            If Not Loading Then
                Validate("OptionalItemChargeAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Optional Item Charge Currency Code")> _
    Public Property OptionalItemChargeCurrencyCode() As String
        Get
            Return mstrOptionalItemChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            If mstrOptionalItemChargeCurrencyCode.Trim() = Value Then Exit Property
            mstrOptionalItemChargeCurrencyCode = Value
            If Not Loading Then
                Validate("OptionalItemChargeCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Optional Item Charge Exchange Rate")> _
    Public Property OptionalItemChargeExchangeRate() As Double
        Get
            Return mdblOptionalItemChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblOptionalItemChargeExchangeRate = Value Then Exit Property
            mdblOptionalItemChargeExchangeRate = Value
            If Not Loading Then
                Validate("OptionalItemChargeExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Freight Charge Amount")> _
    Public Property FreightChargeAmount() As Double
        Get
            Return mdblFreightChargeAmount
        End Get
        Set(ByVal Value As Double)
            If mdblFreightChargeAmount = Value Then Exit Property
            mdblFreightChargeAmount = Value
            If Not Loading Then
                Validate("FreightChargeAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Freight Charge Currency Code")> _
    Public Property FreightChargeCurrencyCode() As String
        Get
            Return mstrFreightChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            If mstrFreightChargeCurrencyCode.Trim() = Value Then Exit Property
            mstrFreightChargeCurrencyCode = Value
            If Not Loading Then
                Validate("FreightChargeCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Freight Charge Exchange Rate")> _
    Public Property FreightChargeExchangeRate() As Double
        Get
            Return mdblFreightChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblFreightChargeExchangeRate = Value Then Exit Property
            mdblFreightChargeExchangeRate = Value
            If Not Loading Then
                Validate("FreightChargeExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Freight Charge Percent")> _
    Public Property FreightChargePercent() As Double
        Get
            Return mdblFreightChargePercent
        End Get
        Set(ByVal Value As Double)
            If mdblFreightChargePercent = Value Then Exit Property
            mdblFreightChargePercent = Value
            If Not Loading Then
                Validate("FreightChargePercent")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Insurance Charge Amount")> _
    Public Property InsuranceChargeAmount() As Double
        Get
            Return mdblInsuranceChargeAmount
        End Get
        Set(ByVal Value As Double)
            If mdblInsuranceChargeAmount = Value Then Exit Property
            mdblInsuranceChargeAmount = Value
            If Not Loading Then
                Validate("InsuranceChargeAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Insurance Charge Currency Code")> _
    Public Property InsuranceChargeCurrencyCode() As String
        Get
            Return mstrInsuranceChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            If mstrInsuranceChargeCurrencyCode.Trim() = Value Then Exit Property
            mstrInsuranceChargeCurrencyCode = Value
            If Not Loading Then
                Validate("InsuranceChargeCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Insurance Charge Exchange Rate")> _
    Public Property InsuranceChargeExchangeRate() As Double
        Get
            Return mdblInsuranceChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblInsuranceChargeExchangeRate = Value Then Exit Property
            mdblInsuranceChargeExchangeRate = Value
            If Not Loading Then
                Validate("InsuranceChargeExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Insurance Charge Percent")> _
    Public Property InsuranceChargePercent() As Double
        Get
            Return mdblInsuranceChargePercent
        End Get
        Set(ByVal Value As Double)
            If mdblInsuranceChargePercent = Value Then Exit Property
            mdblInsuranceChargePercent = Value
            If Not Loading Then
                Validate("InsuranceChargePercent")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Charge Amount")> _
    Public Property OtherTaxableChargeAmount() As Double
        Get
            Return mdblOtherTaxableChargeAmount
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableChargeAmount = Value Then Exit Property
            mdblOtherTaxableChargeAmount = Value
            If Not Loading Then
                Validate("OtherTaxableChargeAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Charge Currency Code")> _
    Public Property OtherTaxableChargeCurrencyCode() As String
        Get
            Return mstrOtherTaxableChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            If mstrOtherTaxableChargeCurrencyCode.Trim() = Value Then Exit Property
            mstrOtherTaxableChargeCurrencyCode = Value
            If Not Loading Then
                Validate("OtherTaxableChargeCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Charge Exchange Rate")> _
    Public Property OtherTaxableChargeExchangeRate() As Double
        Get
            Return mdblOtherTaxableChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableChargeExchangeRate = Value Then Exit Property
            mdblOtherTaxableChargeExchangeRate = Value
            If Not Loading Then
                Validate("OtherTaxableChargeExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Charge Percent")> _
    Public Property OtherTaxableChargePercent() As Double
        Get
            Return mdblOtherTaxableChargePercent
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableChargePercent = Value Then Exit Property
            mdblOtherTaxableChargePercent = Value
            If Not Loading Then
                Validate("OtherTaxableChargePercent")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Commission Charge Amount")> _
    Public Property OtherTaxableCommissionChargeAmount() As Double
        Get
            Return mdblOtherTaxableCommissionChargeAmount
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableCommissionChargeAmount = Value Then Exit Property
            mdblOtherTaxableCommissionChargeAmount = Value
            If Not Loading Then
                Validate("OtherTaxableCommissionChargeAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Commission Charge Currency Code")> _
    Public Property OtherTaxableCommissionChargeCurrencyCode() As String
        Get
            Return mstrOtherTaxableCommissionChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            If mstrOtherTaxableCommissionChargeCurrencyCode.Trim() = Value Then Exit Property
            mstrOtherTaxableCommissionChargeCurrencyCode = Value
            If Not Loading Then
                Validate("OtherTaxableCommissionChargeCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Commission Charge Exchange Rate")> _
    Public Property OtherTaxableCommissionChargeExchangeRate() As Double
        Get
            Return mdblOtherTaxableCommissionChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableCommissionChargeExchangeRate = Value Then Exit Property
            mdblOtherTaxableCommissionChargeExchangeRate = Value
            If Not Loading Then
                Validate("OtherTaxableCommissionChargeExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Commission Charge Percent")> _
    Public Property OtherTaxableCommissionChargePercent() As Double
        Get
            Return mdblOtherTaxableCommissionChargePercent
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableCommissionChargePercent = Value Then Exit Property
            mdblOtherTaxableCommissionChargePercent = Value
            If Not Loading Then
                Validate("OtherTaxableCommissionChargePercent")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Discount Charge Amount")> _
    Public Property OtherTaxableDiscountChargeAmount() As Double
        Get
            Return mdblOtherTaxableDiscountChargeAmount
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableDiscountChargeAmount = Value Then Exit Property
            mdblOtherTaxableDiscountChargeAmount = Value
            If Not Loading Then
                Validate("OtherTaxableDiscountChargeAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Discount Charge Currency Code")> _
    Public Property OtherTaxableDiscountChargeCurrencyCode() As String
        Get
            Return mstrOtherTaxableDiscountChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            If mstrOtherTaxableDiscountChargeCurrencyCode.Trim() = Value Then Exit Property
            mstrOtherTaxableDiscountChargeCurrencyCode = Value
            If Not Loading Then
                Validate("OtherTaxableDiscountChargeCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Discount Charge Exchange Rate")> _
    Public Property OtherTaxableDiscountChargeExchangeRate() As Double
        Get
            Return mdblOtherTaxableDiscountChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableDiscountChargeExchangeRate = Value Then Exit Property
            mdblOtherTaxableDiscountChargeExchangeRate = Value
            If Not Loading Then
                Validate("OtherTaxableDiscountChargeExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Discount Charge Percent")> _
    Public Property OtherTaxableDiscountChargePercent() As Double
        Get
            Return mdblOtherTaxableDiscountChargePercent
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableDiscountChargePercent = Value Then Exit Property
            mdblOtherTaxableDiscountChargePercent = Value
            If Not Loading Then
                Validate("OtherTaxableDiscountChargePercent")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Others Charge Amount")> _
    Public Property OtherTaxableOthersChargeAmount() As Double
        Get
            Return mdblOtherTaxableOthersChargeAmount
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableOthersChargeAmount = Value Then Exit Property
            mdblOtherTaxableOthersChargeAmount = Value
            If Not Loading Then
                Validate("OtherTaxableOthersChargeAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(3), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Others Charge Currency Code")> _
    Public Property OtherTaxableOthersChargeCurrencyCode() As String
        Get
            Return mstrOtherTaxableOthersChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            If mstrOtherTaxableOthersChargeCurrencyCode.Trim() = Value Then Exit Property
            mstrOtherTaxableOthersChargeCurrencyCode = Value
            If Not Loading Then
                Validate("OtherTaxableOthersChargeCurrencyCode")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(11), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Others Charge Exchange Rate")> _
    Public Property OtherTaxableOthersChargeExchangeRate() As Double
        Get
            Return mdblOtherTaxableOthersChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableOthersChargeExchangeRate = Value Then Exit Property
            mdblOtherTaxableOthersChargeExchangeRate = Value
            If Not Loading Then
                Validate("OtherTaxableOthersChargeExchangeRate")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(7), Business.Rules.Base.Attributes.DisplayNameAttribute("Other Taxable Others Charge Percent")> _
    Public Property OtherTaxableOthersChargePercent() As Double
        Get
            Return mdblOtherTaxableOthersChargePercent
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxableOthersChargePercent = Value Then Exit Property
            mdblOtherTaxableOthersChargePercent = Value
            If Not Loading Then
                Validate("OtherTaxableOthersChargePercent")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("FOB Amount")> _
    Public Property FOBAmount() As Double
        Get
            Return mdblFOBAmount
        End Get
        Set(ByVal Value As Double)
            If mdblFOBAmount = Value Then Exit Property
            mdblFOBAmount = Value
            If Not Loading Then
                Validate("FOBAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("C&F Amount")> _
    Public Property CAndFAmount() As Double
        Get
            Return mdblCAndFAmount
        End Get
        Set(ByVal Value As Double)
            If mdblCAndFAmount = Value Then Exit Property
            mdblCAndFAmount = Value
            If Not Loading Then
                Validate("CAndFAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("CIF Amount")> _
    Public Property CIFAmount() As Double
        Get
            Return mdblCIFAmount
        End Get
        Set(ByVal Value As Double)
            If mdblCIFAmount = Value Then Exit Property
            mdblCIFAmount = Value
            If Not Loading Then
                Validate("CIFAmount")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(16), Business.Rules.Base.Attributes.DisplayNameAttribute("Custom Value")> _
    Public Property CustomValue() As Double
        Get
            Return mdblCustomValue
        End Get
        Set(ByVal Value As Double)
            If mdblCustomValue = Value Then Exit Property
            mdblCustomValue = Value
            If Not Loading Then
                Validate("CustomValue")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Use Invoice Indicator")> _
    Public Property UseInvoiceIndicator() As Boolean
        Get
            Return mbolUseInvoiceIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolUseInvoiceIndicator = Value
        End Set
    End Property
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Vehicle Indicator")> _
    Public Property VehicleIndicator() As Boolean
        Get
            Return mbolVehicleIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolVehicleIndicator = Value
        End Set
    End Property
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property
    <Business.Rules.Base.Attributes.MaxLengthAttribute(10), Business.Rules.Base.Attributes.DisplayNameAttribute("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' Same trimmed-stored compare as the other code properties, so a TaskID differing only
            ' by trailing spaces from the stored one is ignored.
            If mstrTaskID.Trim() = Value Then Exit Property
            mstrTaskID = Value
            If Not Loading Then
                Validate("TaskID")
            End If
        End Set
    End Property
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property
    ''' <summary>
    ''' Key lives only in memory. LoadObject, Save and Update never read or write it, so it survives
    ''' Rollback and is never stored.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

#End Region

#Region "Interface"

    ''' <summary>
    ''' A new object starts with JobNumber marked broken, so Save and Update skip their work until
    ''' that rule is cleared.
    ''' </summary>
    Public Sub New()
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub
    ''' <summary>
    ''' Unlike the parameterless constructor, this one marks no rule broken. The key goes only into
    ''' mstrKey and is never passed to the data component.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        mobjRules = New TradEConnectUC.BrokenRules
        mstrKey = strKey
    End Sub
    ''' <summary>
    ''' Returns the Key rather than any record field. An object built with New() and never given a
    ''' Key returns an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function
    ''' <summary>
    ''' Loads by the four key fields as they stand now, so JobNumber, CRNumber, UserID and
    ''' SequenceNumber must be set before the call. Neither constructor sets them.
    ''' </summary>
    Public Sub LoadRecord()
        Dim objInvoice As QuareVel.Shared.Interfaces.IInvoice
        Try
            objInvoice = New QuareVel.DC.InvoiceDC
            ' msInvoice is replaced only when Load returns. If Load throws, msInvoice and every
            ' field keep their previous values and LoadObject does not run.
            msInvoice = objInvoice.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objInvoice = Nothing
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies msInvoice into the backing fields directly and skips the setters. No validation or
    ''' change compare runs, and mblnDirty and the broken rules are left as they were.
    ''' Key is not assigned here.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msInvoice.JobNumber
        mstrCRNumber = msInvoice.CRNumber
        mstrUserID = msInvoice.UserID
        mintSequenceNumber = msInvoice.SequenceNumber
        mstrInvoiceNumber = msInvoice.InvoiceNumber
        mdteInvoiceDate = msInvoice.InvoiceDate
        mstrInvoiceDateText = msInvoice.InvoiceDateText

        ' These two go through their properties, which do no compare or validation, so this has
        ' the same effect as assigning the fields directly.
        Me.AdValoremRateIndicator = msInvoice.AdValoremRateIndicator
        Me.SupplierImporterRelationshipOtherThanOrdinary = msInvoice.SupplierImporterRelationshipOtherThanOrdinary

        mstrSupplierManufacturerCode = msInvoice.SupplierManufacturerCode
        mstrSupplierManufacturerName1 = msInvoice.SupplierManufacturerName1
        mstrSupplierManufacturerName2 = msInvoice.SupplierManufacturerName2
        mstrSupplierManufacturerName3 = msInvoice.SupplierManufacturerName3
        mstrUnitPriceTermType = msInvoice.UnitPriceTermType
        mdblTotalInvoiceAmount = msInvoice.TotalInvoiceAmount
        mstrTotalInvoiceCurrencyCode = msInvoice.TotalInvoiceCurrencyCode
        mdblTotalInvoiceExchangeRate = msInvoice.TotalInvoiceExchangeRate
        mdblOptionalItemChargeAmount = msInvoice.OptionalItemChargeAmount
        mstrOptionalItemChargeCurrencyCode = msInvoice.OptionalItemChargeCurrencyCode
        mdblOptionalItemChargeExchangeRate = msInvoice.OptionalItemChargeExchangeRate
        mdblFreightChargeAmount = msInvoice.FreightChargeAmount
        mstrFreightChargeCurrencyCode = msInvoice.FreightChargeCurrencyCode
        mdblFreightChargeExchangeRate = msInvoice.FreightChargeExchangeRate
        mdblFreightChargePercent = msInvoice.FreightChargePercent
        mdblInsuranceChargeAmount = msInvoice.InsuranceChargeAmount
        mstrInsuranceChargeCurrencyCode = msInvoice.InsuranceChargeCurrencyCode
        mdblInsuranceChargeExchangeRate = msInvoice.InsuranceChargeExchangeRate
        mdblInsuranceChargePercent = msInvoice.InsuranceChargePercent
        mdblOtherTaxableChargeAmount = msInvoice.OtherTaxableChargeAmount
        mstrOtherTaxableChargeCurrencyCode = msInvoice.OtherTaxableChargeCurrencyCode
        mdblOtherTaxableChargeExchangeRate = msInvoice.OtherTaxableChargeExchangeRate
        mdblOtherTaxableChargePercent = msInvoice.OtherTaxableChargePercent
        mdblOtherTaxableCommissionChargeAmount = msInvoice.OtherTaxableCommissionChargeAmount
        mstrOtherTaxableCommissionChargeCurrencyCode = msInvoice.OtherTaxableCommissionChargeCurrencyCode
        mdblOtherTaxableCommissionChargeExchangeRate = msInvoice.OtherTaxableCommissionChargeExchangeRate
        mdblOtherTaxableCommissionChargePercent = msInvoice.OtherTaxableCommissionChargePercent
        mdblOtherTaxableDiscountChargeAmount = msInvoice.OtherTaxableDiscountChargeAmount
        mstrOtherTaxableDiscountChargeCurrencyCode = msInvoice.OtherTaxableDiscountChargeCurrencyCode
        mdblOtherTaxableDiscountChargeExchangeRate = msInvoice.OtherTaxableDiscountChargeExchangeRate
        mdblOtherTaxableDiscountChargePercent = msInvoice.OtherTaxableDiscountChargePercent
        mdblOtherTaxableOthersChargeAmount = msInvoice.OtherTaxableOthersChargeAmount
        mstrOtherTaxableOthersChargeCurrencyCode = msInvoice.OtherTaxableOthersChargeCurrencyCode
        mdblOtherTaxableOthersChargeExchangeRate = msInvoice.OtherTaxableOthersChargeExchangeRate
        mdblOtherTaxableOthersChargePercent = msInvoice.OtherTaxableOthersChargePercent
        mdblFOBAmount = msInvoice.FOBAmount
        mdblCAndFAmount = msInvoice.CAndFAmount
        mdblCIFAmount = msInvoice.CIFAmount
        mdblCustomValue = msInvoice.CustomValue
        ' The order of assignments in LoadObject has no effect, since no setter or validation runs
        ' between them.
        mstrSupplierManufacturerShortCode = msInvoice.SupplierManufacturerShortCode
        mbolUseInvoiceIndicator = msInvoice.UseInvoiceIndicator
        mbolVehicleIndicator = msInvoice.VehicleIndicator
        mbolCompleteIndicator = msInvoice.CompleteIndicator
        mstrTaskID = msInvoice.TaskID
        mdteTimeStamp = msInvoice.TimeStamp

    End Sub

    ''' <summary>
    ''' Rollback rereads msInvoice, which holds the values of the last load, Save or Update call,
    ''' even one that failed in the data component. It does not clear broken rules or mblnDirty. A
    ''' rolled-back object can therefore still count as dirty and be written by the next Save or
    ''' Update.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Deletes by the current key fields with no broken-rule or dirty check, and raises no Changed
    ''' event. Afterwards the object and msInvoice still hold the deleted record's values.
    ''' </summary>
    Public Sub Delete()

        Dim objInvoice As QuareVel.Shared.Interfaces.IInvoice

        Try
            objInvoice = New QuareVel.DC.InvoiceDC
            objInvoice.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objInvoice = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Public Sub Save()
        Try


            ' With any broken rule, Save returns quietly. Nothing is written, no event is raised
            ' and no exception is thrown, so the caller has to check the rules to learn that
            ' nothing was saved.
            If mobjRules.Count = 0 Then
                ' Only a dirty object is written. None of the setters in this class set mblnDirty,
                ' so whatever marks the object dirty is outside this class. A clean object returns
                ' here without calling the data component.
                If mblnDirty Then
                    ' Every field, keys included, is copied into msInvoice before the data
                    ' component is called. If the data component's Save throws, msInvoice already
                    ' holds these values, mblnDirty stays True and no Inserted event is raised. A
                    ' later Rollback then restores these unsaved values, not the loaded ones.
                    msInvoice.JobNumber = mstrJobNumber
                    msInvoice.CRNumber = mstrCRNumber
                    msInvoice.UserID = mstrUserID
                    msInvoice.SequenceNumber = mintSequenceNumber
                    msInvoice.InvoiceNumber = mstrInvoiceNumber
                    msInvoice.InvoiceDate = mdteInvoiceDate
                    msInvoice.InvoiceDateText = mstrInvoiceDateText
                    msInvoice.AdValoremRateIndicator = mbolAdValoremRateIndicator
                    msInvoice.SupplierImporterRelationshipOtherThanOrdinary = mbolSupplierImporterRelationshipOtherThanOrdinary
                    msInvoice.SupplierManufacturerShortCode = mstrSupplierManufacturerShortCode
                    msInvoice.SupplierManufacturerCode = mstrSupplierManufacturerCode
                    msInvoice.SupplierManufacturerName1 = mstrSupplierManufacturerName1
                    msInvoice.SupplierManufacturerName2 = mstrSupplierManufacturerName2
                    msInvoice.SupplierManufacturerName3 = mstrSupplierManufacturerName3
                    msInvoice.UnitPriceTermType = mstrUnitPriceTermType
                    msInvoice.TotalInvoiceAmount = mdblTotalInvoiceAmount
                    msInvoice.TotalInvoiceCurrencyCode = mstrTotalInvoiceCurrencyCode
                    msInvoice.TotalInvoiceExchangeRate = mdblTotalInvoiceExchangeRate
                    msInvoice.OptionalItemChargeAmount = mdblOptionalItemChargeAmount
                    msInvoice.OptionalItemChargeCurrencyCode = mstrOptionalItemChargeCurrencyCode
                    msInvoice.OptionalItemChargeExchangeRate = mdblOptionalItemChargeExchangeRate
                    msInvoice.FreightChargeAmount = mdblFreightChargeAmount
                    msInvoice.FreightChargeCurrencyCode = mstrFreightChargeCurrencyCode
                    msInvoice.FreightChargeExchangeRate = mdblFreightChargeExchangeRate
                    msInvoice.FreightChargePercent = mdblFreightChargePercent
                    msInvoice.InsuranceChargeAmount = mdblInsuranceChargeAmount
                    msInvoice.InsuranceChargeCurrencyCode = mstrInsuranceChargeCurrencyCode
                    msInvoice.InsuranceChargeExchangeRate = mdblInsuranceChargeExchangeRate
                    msInvoice.InsuranceChargePercent = mdblInsuranceChargePercent
                    msInvoice.OtherTaxableChargeAmount = mdblOtherTaxableChargeAmount
                    msInvoice.OtherTaxableChargeCurrencyCode = mstrOtherTaxableChargeCurrencyCode
                    msInvoice.OtherTaxableChargeExchangeRate = mdblOtherTaxableChargeExchangeRate
                    msInvoice.OtherTaxableChargePercent = mdblOtherTaxableChargePercent
                    msInvoice.OtherTaxableCommissionChargeAmount = mdblOtherTaxableCommissionChargeAmount
                    msInvoice.OtherTaxableCommissionChargeCurrencyCode = mstrOtherTaxableCommissionChargeCurrencyCode
                    msInvoice.OtherTaxableCommissionChargeExchangeRate = mdblOtherTaxableCommissionChargeExchangeRate
                    msInvoice.OtherTaxableCommissionChargePercent = mdblOtherTaxableCommissionChargePercent
                    msInvoice.OtherTaxableDiscountChargeAmount = mdblOtherTaxableDiscountChargeAmount
                    msInvoice.OtherTaxableDiscountChargeCurrencyCode = mstrOtherTaxableDiscountChargeCurrencyCode
                    msInvoice.OtherTaxableDiscountChargeExchangeRate = mdblOtherTaxableDiscountChargeExchangeRate
                    msInvoice.OtherTaxableDiscountChargePercent = mdblOtherTaxableDiscountChargePercent
                    msInvoice.OtherTaxableOthersChargeAmount = mdblOtherTaxableOthersChargeAmount
                    msInvoice.OtherTaxableOthersChargeCurrencyCode = mstrOtherTaxableOthersChargeCurrencyCode
                    msInvoice.OtherTaxableOthersChargeExchangeRate = mdblOtherTaxableOthersChargeExchangeRate
                    msInvoice.OtherTaxableOthersChargePercent = mdblOtherTaxableOthersChargePercent
                    msInvoice.FOBAmount = mdblFOBAmount
                    msInvoice.CAndFAmount = mdblCAndFAmount
                    msInvoice.CIFAmount = mdblCIFAmount
                    msInvoice.CustomValue = mdblCustomValue
                    msInvoice.UseInvoiceIndicator = mbolUseInvoiceIndicator
                    msInvoice.VehicleIndicator = mbolVehicleIndicator
                    msInvoice.CompleteIndicator = mbolCompleteIndicator
                    msInvoice.TaskID = mstrTaskID
                    msInvoice.TimeStamp = mdteTimeStamp
                    ' A new data component is created for each call, and no instance is kept
                    ' between Load, Save, Update and Delete.
                    Dim objInvoice As QuareVel.Shared.Interfaces.IInvoice = New QuareVel.DC.InvoiceDC
                    objInvoice.Save(msInvoice)
                    objInvoice = Nothing
                    ' Save always reports Inserted, whether or not the record was loaded first.
                    ' Update is the path that reports Updated.
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                    ' Cleared only after the write and the event both succeed. If either throws,
                    ' the object stays dirty and a retry writes again.
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Update()
        Try
            ' Same gate as Save: with broken rules or a clean object, Update returns without
            ' writing, raising an event or throwing.
            If mobjRules.Count = 0 Then
                If mblnDirty Then


                    ' Read-Write Keys
                    Dim Key_JobNumber As String = mstrJobNumber
                    Dim Key_CRNumber As String = mstrCRNumber
                    Dim Key_UserID As String = mstrUserID
                    Dim Key_SequenceNumber As Integer = mintSequenceNumber

                    ' Read-Write Fields
                    msInvoice.InvoiceNumber = mstrInvoiceNumber
                    ' Unlike Save, Update leaves JobNumber, CRNumber, UserID and SequenceNumber in
                    ' msInvoice as they were at the last load or save. The current key fields
                    ' reach the data component only as the separate arguments to Update below.
                    msInvoice.InvoiceDate = mdteInvoiceDate
                    msInvoice.InvoiceDateText = mstrInvoiceDateText
                    msInvoice.AdValoremRateIndicator = mbolAdValoremRateIndicator
                    msInvoice.SupplierImporterRelationshipOtherThanOrdinary = mbolSupplierImporterRelationshipOtherThanOrdinary
                    msInvoice.SupplierManufacturerShortCode = mstrSupplierManufacturerShortCode
                    msInvoice.SupplierManufacturerCode = mstrSupplierManufacturerCode
                    msInvoice.SupplierManufacturerName1 = mstrSupplierManufacturerName1
                    msInvoice.SupplierManufacturerName2 = mstrSupplierManufacturerName2
                    msInvoice.SupplierManufacturerName3 = mstrSupplierManufacturerName3
                    msInvoice.UnitPriceTermType = mstrUnitPriceTermType
                    msInvoice.TotalInvoiceAmount = mdblTotalInvoiceAmount
                    msInvoice.TotalInvoiceCurrencyCode = mstrTotalInvoiceCurrencyCode
                    msInvoice.TotalInvoiceExchangeRate = mdblTotalInvoiceExchangeRate
                    msInvoice.OptionalItemChargeAmount = mdblOptionalItemChargeAmount
                    msInvoice.OptionalItemChargeCurrencyCode = mstrOptionalItemChargeCurrencyCode
                    msInvoice.OptionalItemChargeExchangeRate = mdblOptionalItemChargeExchangeRate
                    msInvoice.FreightChargeAmount = mdblFreightChargeAmount
                    msInvoice.FreightChargeCurrencyCode = mstrFreightChargeCurrencyCode
                    msInvoice.FreightChargeExchangeRate = mdblFreightChargeExchangeRate
                    msInvoice.FreightChargePercent = mdblFreightChargePercent
                    msInvoice.InsuranceChargeAmount = mdblInsuranceChargeAmount
                    msInvoice.InsuranceChargeCurrencyCode = mstrInsuranceChargeCurrencyCode
                    msInvoice.InsuranceChargeExchangeRate = mdblInsuranceChargeExchangeRate
                    msInvoice.InsuranceChargePercent = mdblInsuranceChargePercent
                    msInvoice.OtherTaxableChargeAmount = mdblOtherTaxableChargeAmount
                    msInvoice.OtherTaxableChargeCurrencyCode = mstrOtherTaxableChargeCurrencyCode
                    msInvoice.OtherTaxableChargeExchangeRate = mdblOtherTaxableChargeExchangeRate
                    msInvoice.OtherTaxableChargePercent = mdblOtherTaxableChargePercent
                    msInvoice.OtherTaxableCommissionChargeAmount = mdblOtherTaxableCommissionChargeAmount
                    msInvoice.OtherTaxableCommissionChargeCurrencyCode = mstrOtherTaxableCommissionChargeCurrencyCode
                    msInvoice.OtherTaxableCommissionChargeExchangeRate = mdblOtherTaxableCommissionChargeExchangeRate
                    msInvoice.OtherTaxableCommissionChargePercent = mdblOtherTaxableCommissionChargePercent
                    msInvoice.OtherTaxableDiscountChargeAmount = mdblOtherTaxableDiscountChargeAmount
                    msInvoice.OtherTaxableDiscountChargeCurrencyCode = mstrOtherTaxableDiscountChargeCurrencyCode
                    msInvoice.OtherTaxableDiscountChargeExchangeRate = mdblOtherTaxableDiscountChargeExchangeRate
                    msInvoice.OtherTaxableDiscountChargePercent = mdblOtherTaxableDiscountChargePercent
                    msInvoice.OtherTaxableOthersChargeAmount = mdblOtherTaxableOthersChargeAmount
                    msInvoice.OtherTaxableOthersChargeCurrencyCode = mstrOtherTaxableOthersChargeCurrencyCode
                    msInvoice.OtherTaxableOthersChargeExchangeRate = mdblOtherTaxableOthersChargeExchangeRate
                    msInvoice.OtherTaxableOthersChargePercent = mdblOtherTaxableOthersChargePercent
                    msInvoice.FOBAmount = mdblFOBAmount
                    msInvoice.CAndFAmount = mdblCAndFAmount
                    msInvoice.CIFAmount = mdblCIFAmount
                    msInvoice.CustomValue = mdblCustomValue
                    msInvoice.UseInvoiceIndicator = mbolUseInvoiceIndicator
                    msInvoice.VehicleIndicator = mbolVehicleIndicator
                    msInvoice.CompleteIndicator = mbolCompleteIndicator
                    msInvoice.TaskID = mstrTaskID
                    msInvoice.TimeStamp = mdteTimeStamp

                    Dim objInvoice As QuareVel.Shared.Interfaces.IInvoice = New QuareVel.DC.InvoiceDC
                    ' The key arguments are the current field values. If the key properties were
                    ' changed after loading, these arguments carry the new keys while msInvoice
                    ' still carries the earlier ones.
                    objInvoice.Update(msInvoice, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
                    objInvoice = Nothing
                    ' Raised only after the data component returns. A failed update raises nothing
                    ' and leaves the object dirty.
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
End Class
