' Holds one goods line of a trade permit: a four-part key, many scalar values, and four owned
' child records, and moves them to and from a data-layer structure. LoadRecord fetches that
' structure by the key, and LoadObject copies it into the private fields and refills the child
' collections in place; Rollback runs the same copy again. Outside loading, most setters call the
' inherited Validate with their own property name. Save and Update write only when no rule is
' broken and the dirty flag is set: they copy every field and child back into the structure, pass
' it to a new ItemDC, raise a changed event, and then clear the flag.
Imports BR = Business.Rules.Base.Attributes

''' <summary>
''' This is a business object for one goods line of a trade permit. Scalar fields live in private
''' members, child records live in four owned collections, and msItem is the structure swapped with
''' the data layer. Loading, Validate, mobjRules, mblnDirty and CallChangedEvent are inherited from
''' BusinessBase.
''' </summary>
Public Class Item
    Inherits TradEConnectUC.BusinessBase

    ''' <summary>
    ''' This structure is exchanged with ItemDC in both directions. LoadRecord fills it, Save and
    ''' Update overwrite it just before writing, and Rollback copies it back into the fields. It
    ''' therefore holds the last loaded or written state, not the current edits.
    ''' </summary>
    Dim msItem As QuareVel.Shared.Structures.structItem

    ''' <summary>
    ''' JobNumber, CRNumber, UserID and SequenceNumber together form the key that LoadRecord,
    ''' Delete, Save and Update pass to the data layer.
    ''' </summary>
    Dim mstrJobNumber As String = ""
    ''' <summary>
    ''' Second key part. Only the CRNumber setter and LoadObject assign it. Save copies it into
    ''' msItem, while Update passes it to ItemDC.Update as a separate argument.
    ''' </summary>
    Dim mstrCRNumber As String = ""
    ''' <summary>
    ''' Third key part. The UserID setter validates on every assignment, and LoadObject overwrites
    ''' it from msItem without validating.
    ''' </summary>
    Dim mstrUserID As String = ""

    ''' <summary>
    ''' The only numeric key part. A fresh item keeps 0 here, so LoadRecord and Delete send 0 unless
    ''' SequenceNumber was set first.
    ''' </summary>
    Dim mintSequenceNumber As Integer = 0
    ''' <summary>
    ''' String fields start as "" rather than Nothing. Their trim-based setters call Trim on the
    ''' stored value, so the first assignment to a fresh item needs a real string in the field.
    ''' </summary>
    Dim mstrHSCode As String = ""
    Dim mstrShortCode As String = ""
    Dim mstrHSTYpe As String = ""

    Dim mstrDutyRateType As String = ""
    Dim mbolDutiableIndicator As Boolean = False
    Dim mbolControlledIndicator As Boolean = False
    ''' <summary>
    ''' Quantities and amounts are Doubles that start at 0, so a fresh item sends 0 for every one it
    ''' never set.
    ''' </summary>
    Dim mdblItemQuantity As Double = 0
    Dim mstrItemUOM As String = ""
    Dim mdblTotalDutiableQuantity As Double = 0
    Dim mstrTotalDutiableUOM As String = ""
    Dim mdblDutiableQuantity As Double = 0
    Dim mstrDutiableUOM As String = ""
    Dim mdblAlcoholPercentQuantity As Double = 0
    Dim mstrAlcoholPercentUOM As String = ""
    Dim mstrCountryOrigin As String = ""
    ''' <summary>
    ''' This item-level amount is kept apart from the certificate's CIFFOBAmount, and the two are
    ''' loaded and sent separately.
    ''' </summary>
    Dim mdblCIFFOBAmount As Double = 0
    Dim mdblLastSellingPriceAmount As Double = 0
    Dim mdblUnitPriceAmount As Double = 0
    Dim mstrUnitPriceCurrencyCode As String = ""
    ''' <summary>
    ''' Exchange rates are held as plain Doubles. Nothing in the class applies them to any amount.
    ''' </summary>
    Dim mdblUnitPriceExchangeRate As Double = 0
    Dim mdblOptionalItemChargeAmount As Double = 0
    Dim mstrOptionalItemChargeCurrencyCode As String = ""
    Dim mdblOptionalItemChargeExchangeRate As Double = 0
    Dim mstrBrandName As String = ""
    Dim mstrModelDescription As String = ""
    Dim mstrDangerousGoodsIndicator As String = ""
    ''' <summary>
    ''' Pack quantities are Integers, unlike the Double item and dutiable quantities, so only whole
    ''' counts are stored.
    ''' </summary>
    Dim mintOuterPackQuantity As Integer = 0
    Dim mstrOuterPackUOM As String = ""
    Dim mintInPackQuantity As Integer = 0
    Dim mstrInPackUOM As String = ""
    Dim mintInnerPackQuantity As Integer = 0
    Dim mstrInnerPackUOM As String = ""
    Dim mintInmostPackQuantity As Integer = 0
    Dim mstrInmostPackUOM As String = ""
    ''' <summary>
    ''' The current and previous lot numbers are independent strings. Setting a new current lot does
    ''' not move the old value into the previous one.
    ''' </summary>
    Dim mstrCurrentLotNumber As String = ""
    Dim mstrPreviousLotNumber As String = ""
    Dim mstrMarking As String = ""
    Dim mstrInMAWBOUCROBLNumber As String = ""
    Dim mstrOutMAWBOUCROBLNumber As String = ""
    Dim mstrInHAWBHUCRHBLNumber As String = ""
    Dim mstrOutHAWBHUCRHBLNumber As String = ""
    Dim mstrItemInvoiceNumber As String = ""
    Dim mdblEngineCapacityValue As Double = 0
    Dim mstrEngineCapacityCode As String = ""
    Dim mstrVehicleType As String = ""
    Dim mstrVehicleRegistrationNumber As String = ""
    ''' <summary>
    ''' This starts from CalnoRixConstant.MinDate() rather than the Date default that TimeStamp
    ''' uses. LoadObject replaces it with the loaded date.
    ''' </summary>
    Dim mdteOriginalRegistrationDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate()
    Dim mstrPreferentialCode As String = ""
    ''' <summary>
    ''' The tax percent is an Integer while the matching amount is a Double, and neither is computed
    ''' from the other here.
    ''' </summary>
    Dim mintGoodsServicesTaxPercent As Integer = 0
    Dim mdblGoodsServicesTaxAmount As Double = 0
    ''' <summary>
    ''' Excise, customs and other tax each have a rate value, a rate unit and an amount held in
    ''' separate fields. No member multiplies a rate by a quantity to fill an amount.
    ''' </summary>
    Dim mdblExciseDutyRateValue As Double = 0
    Dim mstrExciseDutyRateUOM As String = ""
    Dim mdblExciseDutyRateAmount As Double = 0
    Dim mdblCustomsDutyRateValue As Double = 0
    Dim mstrCustomsDutyRateUOM As String = ""
    Dim mdblCustomsDutyRateAmount As Double = 0
    Dim mdblOtherTaxRateValue As Double = 0
    Dim mstrOtherTaxRateUOM As String = ""
    Dim mdblOtherTaxAmount As Double = 0
    ''' <summary>
    ''' The four refund amounts are stored and sent as assigned, with no link to the tax amounts
    ''' above.
    ''' </summary>
    Dim mdblGoodsServicesTaxRefundAmount As Double = 0
    Dim mdblExciseDutyRefundAmount As Double = 0
    Dim mdblCustomsDutyRefundAmount As Double = 0
    Dim mdblOtherTaxRefundAmount As Double = 0
    ''' <summary>
    ''' LoadObject builds this from the description records. Save and Update never copy it into
    ''' msItem, so changing only this value persists nothing.
    ''' </summary>
    Dim mstrItemGDSDescriptions As String = ""
    ''' <summary>
    ''' The four child objects are created once per item. LoadObject clears and refills them in
    ''' place instead of creating new ones, so any reference taken from these properties stays
    ''' current after a reload or Rollback.
    ''' </summary>
    Dim mobjItemDescriptions As New ItemDescriptions
    ''' <summary>
    ''' The collection type is ItemMarksAndNumbersS, and each entry that LoadObject adds to it is an
    ''' ItemMarksAndNumbers.
    ''' </summary>
    Dim mobjItemMarksAndNumbers As New ItemMarksAndNumbersS
    ''' <summary>
    ''' Each product in this collection owns its own additionals collection. LoadObject fills it,
    ''' and Save and Update walk it to build a nested array per product.
    ''' </summary>
    Dim mobjItemCASCProducts As New ItemCASCProducts
    ''' <summary>
    ''' A single certificate object rather than a collection. LoadObject, Save and Update copy it
    ''' field by field into and out of msItem.ItemCertificate.
    ''' </summary>
    Dim mobjItemCertificate As New ItemCertificate
    ''' <summary>
    ''' This is the item-level completion flag. The certificate and every child record carry their
    ''' own CompleteIndicator, and these are copied separately.
    ''' </summary>
    Dim mbolCompleteIndicator As Boolean = False
    ''' <summary>
    ''' Item-level task identifier, separate from the TaskID on the certificate and on each child
    ''' record.
    ''' </summary>
    Dim mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a Date gives its default value, the first day of year 1. LoadObject and the
    ''' setter replace it.
    ''' </summary>
    Dim mdteTimeStamp As Date = Nothing
    ''' <summary>
    ''' This is a local key only. It is returned by ToString and set by the keyed constructor, but
    ''' it is never loaded from or saved to the data layer.
    ''' </summary>
    Dim mstrKey As String = ""


    ''' <summary>
    ''' This item-level flag is kept outside mobjItemCertificate. It is copied to and from msItem
    ''' next to the item's CompleteIndicator, not inside the certificate block.
    ''' </summary>
    Dim mbolItemCertficateCDSIndicator As Boolean = False

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' As far as this class goes, the rule attributes here and on the other properties are metadata
    ''' only: no member reads them, and the setters pass just the property name to Validate.
    ''' Changing JobNumber changes the key that Delete and Update use at once, but msItem keeps the
    ''' old key until Save copies the new one in.
    ''' </summary>
    <BR.NotNull(), BR.NotEmpty(), BR.MaxLength(12), BR.DisplayName("Job Number")>
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal strJobNumber As String)
            ' Key setters have no change check, so every assignment outside Loading re-runs
            ' Validate, even when the value is the same.
            mstrJobNumber = strJobNumber
            If Not Loading Then
                ' Each setter passes its own property name to Validate as a string. Renaming a
                ' property means changing this string too, and the compiler will not catch a
                ' mismatch.
                Validate("JobNumber")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Second key part, with the same store-then-validate setter as JobNumber. A Nothing assigned
    ''' here is kept and sent as Nothing by LoadRecord, Delete and Update, because no step replaces
    ''' or trims it.
    ''' </summary>
    <BR.DisplayName("CR Number"), BR.MaxLength(20), BR.NotEmpty(), BR.NotNull()>
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal strCRNumber As String)
            mstrCRNumber = strCRNumber
            If Not Loading Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Third key part, with the same unconditional setter. Assigning the same user again still
    ''' calls Validate once for each assignment.
    ''' </summary>
    <BR.DisplayName("User ID"), BR.NotNull(), BR.NotEmpty(), BR.MaxLength(18)>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal strUserID As String)
            mstrUserID = strUserID
            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer key part that also validates on every assignment outside Loading, even when the
    ''' number is unchanged. After LoadRecord it holds the value that came back in msItem, not
    ''' necessarily the one set before the call.
    ''' </summary>
    <BR.NotNull(), BR.DisplayName("Sequence Number"), BR.NotEmpty(), BR.MaxLength(3)>
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal intSequenceNumber As Integer)
            mintSequenceNumber = intSequenceNumber
            If Not Loading Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property

    ''' <summary>
    ''' HSCode is never trimmed on its way in or out. LoadObject copies the stored text as it is,
    ''' and Save and Update send the field as held, padding included.
    ''' </summary>
    <BR.DisplayName("HS Code"), BR.MaxLength(10)>
    Public Property HSCode() As String
        Get
            Return mstrHSCode
        End Get
        Set(ByVal strHSCode As String)
            ' Only the stored value is trimmed, not the incoming one. With "AB " stored, setting
            ' "AB" counts as no change, so "AB " stays and Validate does not run. Setting "AB "
            ' again counts as a change and re-validates. Trim is called on the field, so the field
            ' must hold a string and not Nothing whenever this setter runs. Assigning Nothing
            ' while the field is "" is ignored, because VB string comparison treats Nothing as
            ' equal to "".
            If mstrHSCode.Trim <> strHSCode Then
                ' The field is written before Validate runs, so Validate sees the new value.
                mstrHSCode = strHSCode
                If Not Loading Then
                    Validate("HSCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The declared MaxLength(18) differs from HSCode's 10. The setter cuts nothing, so a longer
    ''' value is stored exactly as given.
    ''' </summary>
    <BR.MaxLength(18), BR.DisplayName("Short Code")>
    Public Property ShortCode() As String
        Get
            Return mstrShortCode
        End Get
        Set(ByVal strShortCode As String)
            ' ShortCode uses the same trim-based change check as HSCode, and the same applies to
            ' the other string setters that call Trim.
            If mstrShortCode.Trim <> strShortCode Then
                mstrShortCode = strShortCode
                If Not Loading Then
                    Validate("ShortCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(1). With "A" stored, assigning " A" is a change: Trim applies only to the
    ''' stored side, so "A" is compared with " A", and " A" is stored with its space.
    ''' </summary>
    <BR.DisplayName("HS Type"), BR.MaxLength(1)>
    Public Property HSType() As String
        Get
            Return mstrHSTYpe
        End Get
        Set(ByVal strHSTYpe As String)
            If mstrHSTYpe.Trim <> strHSTYpe Then
                mstrHSTYpe = strHSTYpe
                If Not Loading Then
                    Validate("HSType")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same trim check. Assigning "" over a stored "  " counts as no change, because "  ".Trim
    ''' gives "", so the blanks stay in the field and are later sent as they are.
    ''' </summary>
    <BR.MaxLength(1), BR.DisplayName("Duty Rate Type")>
    Public Property DutyRateType() As String
        Get
            Return mstrDutyRateType
        End Get
        Set(ByVal strDutyrateType As String)
            If mstrDutyRateType.Trim <> strDutyrateType Then
                mstrDutyRateType = strDutyrateType
                If Not Loading Then
                    Validate("DutyRateType")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Boolean flags get no rule checks in this class. LoadObject sets this one through the
    ''' property, and Save and Update read the field.
    ''' </summary>
    <BR.DisplayName("Dutiable Indicator")>
    Public Property DutiableIndicator() As Boolean
        Get
            Return mbolDutiableIndicator
        End Get
        Set(ByVal strDutiableIndicator As Boolean)
            ' Flag setters assign directly, with no change check and no Validate call.
            mbolDutiableIndicator = strDutiableIndicator
        End Set
    End Property

    ''' <summary>
    ''' Handled like DutiableIndicator: stored as given, never validated here, and loaded through
    ''' its setter by LoadObject.
    ''' </summary>
    <BR.DisplayName("Controlled Indicator")>
    Public Property ControlledIndicator() As Boolean
        Get
            Return mbolControlledIndicator
        End Get
        Set(ByVal strControlledIndicator As Boolean)
            mbolControlledIndicator = strControlledIndicator
        End Set
    End Property

    ''' <summary>
    ''' Doubles are compared for exact equality. Assigning Double.NaN always counts as a change,
    ''' because NaN is unequal to every value including itself, so each such assignment runs
    ''' Validate again.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Item Quantity")>
    Public Property ItemQuantity() As Double
        Get
            Return mdblItemQuantity
        End Get
        Set(ByVal dblItemQuantity As Double)
            ' Numeric setters skip assignment and Validate only on exact equality. For a Double,
            ' 0.1 + 0.2 gives 0.30000000000000004, so setting that over a stored 0.3 still counts
            ' as a change.
            If mdblItemQuantity <> dblItemQuantity Then
                mdblItemQuantity = dblItemQuantity
                If Not Loading Then
                    Validate("ItemQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' This unit is paired with ItemQuantity, but the two are set and validated separately, and
    ''' nothing here keeps them consistent with each other.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Item UOM")>
    Public Property ItemUOM() As String
        Get
            Return mstrItemUOM
        End Get
        Set(ByVal strItemUOM As String)
            If mstrItemUOM.Trim <> strItemUOM Then
                mstrItemUOM = strItemUOM
                If Not Loading Then
                    Validate("ItemUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as assigned. No member computes this total from DutiableQuantity or ItemQuantity.
    ''' </summary>
    <BR.DisplayName("Total Dutiable Quantity"), BR.MaxLength(16)>
    Public Property TotalDutiableQuantity() As Double
        Get
            Return mdblTotalDutiableQuantity
        End Get
        Set(ByVal dblTotalDutiableQuantity As Double)
            If mdblTotalDutiableQuantity <> dblTotalDutiableQuantity Then
                mdblTotalDutiableQuantity = dblTotalDutiableQuantity
                If Not Loading Then
                    Validate("TotalDutiableQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Trim check as above. If a load put Nothing into this field, the next assignment throws in
    ''' Trim before anything is stored.
    ''' </summary>
    <BR.DisplayName("Total Dutiable UOM"), BR.MaxLength(3)>
    Public Property TotalDutiableUOM() As String
        Get
            Return mstrTotalDutiableUOM
        End Get
        Set(ByVal strTotalDutiableUOM As String)
            If mstrTotalDutiableUOM.Trim <> strTotalDutiableUOM Then
                mstrTotalDutiableUOM = strTotalDutiableUOM
                If Not Loading Then
                    Validate("TotalDutiableUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exact Double comparison treats 0.0 and -0.0 as equal, so assigning -0.0 over a stored 0 is
    ''' no change and the stored sign is kept.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Dutiable Quantity")>
    Public Property DutiableQuantity() As Double
        Get
            Return mdblDutiableQuantity
        End Get
        Set(ByVal dblDutiableQuantity As Double)
            If mdblDutiableQuantity <> dblDutiableQuantity Then
                mdblDutiableQuantity = dblDutiableQuantity
                If Not Loading Then
                    Validate("DutiableQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing over a non-empty value such as "KGM" is a change, because Nothing compares
    ''' as "". Nothing is then stored, and the next assignment throws in Trim.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Dutiable UOM")>
    Public Property DutiableUOM() As String
        Get
            Return mstrDutiableUOM
        End Get
        Set(ByVal strDutiableUOM As String)
            If mstrDutiableUOM.Trim <> strDutiableUOM Then
                mstrDutiableUOM = strDutiableUOM
                If Not Loading Then
                    Validate("DutiableUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter applies no range of its own, so 140 is stored as readily as 40.
    ''' </summary>
    <BR.DisplayName("Alcohol Percent Quantity"), BR.MaxLength(7)>
    Public Property AlcoholPercentQuantity() As Double
        Get
            Return mdblAlcoholPercentQuantity
        End Get
        Set(ByVal dblAlcoholPercentQuantity As Double)
            If mdblAlcoholPercentQuantity <> dblAlcoholPercentQuantity Then
                mdblAlcoholPercentQuantity = dblAlcoholPercentQuantity
                If Not Loading Then
                    Validate("AlcoholPercentQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit for the alcohol percentage, with the same trim-based change check. It is set
    ''' independently of the percentage value.
    ''' </summary>
    <BR.DisplayName("Alcohol Percent UOM"), BR.MaxLength(3)>
    Public Property AlcoholPercentUOM() As String
        Get
            Return mstrAlcoholPercentUOM
        End Get
        Set(ByVal strAlcoholPercentUOM As String)
            If mstrAlcoholPercentUOM.Trim <> strAlcoholPercentUOM Then
                mstrAlcoholPercentUOM = strAlcoholPercentUOM
                If Not Loading Then
                    Validate("AlcoholPercentUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(2). It uses the trim check, and LoadObject, Save and Update copy it
    ''' without change.
    ''' </summary>
    <BR.DisplayName("Country Origin"), BR.MaxLength(2)>
    Public Property CountryOrigin() As String
        Get
            Return mstrCountryOrigin
        End Get
        Set(ByVal strCountryOrigin As String)
            If mstrCountryOrigin.Trim <> strCountryOrigin Then
                mstrCountryOrigin = strCountryOrigin
                If Not Loading Then
                    Validate("CountryOrigin")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from mobjItemCertificate's own CIFFOBAmount. LoadObject, Save and Update move the
    ''' two values separately, and nothing copies one into the other.
    ''' </summary>
    <BR.DisplayName("CIF FOB Amount"), BR.MaxLength(16)>
    Public Property CIFFOBAmount() As Double
        Get
            Return mdblCIFFOBAmount
        End Get
        Set(ByVal dblCIFFOBAmount As Double)
            If mdblCIFFOBAmount <> dblCIFFOBAmount Then
                mdblCIFFOBAmount = dblCIFFOBAmount
                If Not Loading Then
                    Validate("CIFFOBAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain Double with the exact-equality change check. Nothing here derives it from
    ''' UnitPriceAmount or the quantities.
    ''' </summary>
    <BR.DisplayName("Last Selling Price Amount"), BR.MaxLength(16)>
    Public Property LastSellingPriceAmount() As Double
        Get
            Return mdblLastSellingPriceAmount
        End Get
        Set(ByVal dblLastSellingPriceAmount As Double)
            If mdblLastSellingPriceAmount <> dblLastSellingPriceAmount Then
                mdblLastSellingPriceAmount = dblLastSellingPriceAmount
                If Not Loading Then
                    Validate("LastSellingPriceAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The amount, its currency and its exchange rate are three separate properties. No member
    ''' converts the amount with the rate, so each is stored and sent as set.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Unit Price Amount")>
    Public Property UnitPriceAmount() As Double
        Get
            Return mdblUnitPriceAmount
        End Get
        Set(ByVal dblUnitPriceAmount As Double)
            If mdblUnitPriceAmount <> dblUnitPriceAmount Then
                mdblUnitPriceAmount = dblUnitPriceAmount
                If Not Loading Then
                    Validate("UnitPriceAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Three-character currency field with the trim check, paired by name with UnitPriceAmount but
    ''' not tied to it in code.
    ''' </summary>
    <BR.DisplayName("Unit Price Currency Code"), BR.MaxLength(3)>
    Public Property UnitPriceCurrencyCode() As String
        Get
            Return mstrUnitPriceCurrencyCode
        End Get
        Set(ByVal strUnitpriceCurrencyCode As String)
            ' mstrUnitpriceCurrencyCode differs from the declared field only in letter case, and
            ' VB identifiers ignore case, so this line reads and writes mstrUnitPriceCurrencyCode.
            If mstrUnitpriceCurrencyCode.Trim <> strUnitpriceCurrencyCode Then
                mstrUnitpriceCurrencyCode = strUnitpriceCurrencyCode
                If Not Loading Then
                    Validate("UnitPriceCurrencyCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(11). It is stored as a Double and compared exactly, like the amounts.
    ''' </summary>
    <BR.MaxLength(11), BR.DisplayName("Unit Price Exchange Rate")>
    Public Property UnitPriceExchangeRate() As Double
        Get
            Return mdblUnitPriceExchangeRate
        End Get
        Set(ByVal dblUnitPriceExchangerate As Double)
            ' mdblUnitPriceExchangerate is the declared mdblUnitPriceExchangeRate under different
            ' casing. VB names ignore case, so the same field is compared and written.
            If mdblUnitPriceExchangerate <> dblUnitPriceExchangerate Then
                mdblUnitPriceExchangerate = dblUnitPriceExchangerate
                If Not Loading Then
                    Validate("UnitPriceExchangeRate")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The optional charge has its own amount, currency and rate, separate from the unit price
    ''' group, and none of them is combined with another here.
    ''' </summary>
    <BR.DisplayName("Optional Item Charge Amount"), BR.MaxLength(16)>
    Public Property OptionalItemChargeAmount() As Double
        Get
            Return mdblOptionalItemChargeAmount
        End Get
        Set(ByVal dblOptionalItemChargeAmount As Double)
            If mdblOptionalItemChargeAmount <> dblOptionalItemChargeAmount Then
                mdblOptionalItemChargeAmount = dblOptionalItemChargeAmount
                If Not Loading Then
                    Validate("OptionalItemChargeAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Currency of the optional charge, with the trim check. It is independent of
    ''' UnitPriceCurrencyCode.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Optional Item Charge Currency Code")>
    Public Property OptionalItemChargeCurrencyCode() As String
        Get
            Return mstrOptionalItemChargeCurrencyCode
        End Get
        Set(ByVal strOptionalItemChargeCurrencyCode As String)
            If mstrOptionalItemChargeCurrencyCode.Trim <> strOptionalItemChargeCurrencyCode Then
                mstrOptionalItemChargeCurrencyCode = strOptionalItemChargeCurrencyCode
                If Not Loading Then
                    Validate("OptionalItemChargeCurrencyCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rate for the optional charge, compared exactly. No code here applies it to
    ''' OptionalItemChargeAmount.
    ''' </summary>
    <BR.DisplayName("Optional Item Charge Exchange Rate"), BR.MaxLength(11)>
    Public Property OptionalItemChargeExchangeRate() As Double
        Get
            Return mdblOptionalItemChargeExchangeRate
        End Get
        Set(ByVal dblOptionalItemChargeExchangeRate As Double)
            If mdblOptionalItemChargeExchangeRate <> dblOptionalItemChargeExchangeRate Then
                mdblOptionalItemChargeExchangeRate = dblOptionalItemChargeExchangeRate
                If Not Loading Then
                    Validate("OptionalItemChargeExchangeRate")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(35). With "ACME" stored, assigning "ACME  " is a change, because the
    ''' untrimmed incoming text differs from the trimmed stored one, so the trailing blanks are
    ''' stored.
    ''' </summary>
    <BR.MaxLength(35), BR.DisplayName("Brand Name")>
    Public Property BrandName() As String
        Get
            Return mstrBrandName
        End Get
        Set(ByVal strBrandName As String)
            If mstrBrandName.Trim <> strBrandName Then
                mstrBrandName = strBrandName
                If Not Loading Then
                    Validate("BrandName")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 35-character limit and trim check as BrandName. Each is validated under its own
    ''' property name.
    ''' </summary>
    <BR.MaxLength(35), BR.DisplayName("Model Description")>
    Public Property ModelDescription() As String
        Get
            Return mstrModelDescription
        End Get
        Set(ByVal strModelDescription As String)
            If mstrModelDescription.Trim <> strModelDescription Then
                mstrModelDescription = strModelDescription
                If Not Loading Then
                    Validate("ModelDescription")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other indicators, this one is a String, not a Boolean. LoadObject and Save pass
    ''' it as held, Nothing included.
    ''' </summary>
    <BR.MaxLength(1), BR.DisplayName("Dangerous Goods Indicator")>
    Public Property DangerousGoodsIndicator() As String
        Get
            Return mstrDangerousGoodsIndicator
        End Get
        Set(ByVal strDangerousGoodsIndicator As String)
            ' This setter assigns directly, with no change check and no Validate call. Because no
            ' Trim is applied, it accepts Nothing without failing.
            mstrDangerousGoodsIndicator = strDangerousGoodsIndicator
        End Set
    End Property

    ''' <summary>
    ''' Integers compare exactly, so assigning 0 to a fresh item is no change and runs no Validate.
    ''' </summary>
    <BR.DisplayName("Outer Pack Quantity"), BR.MaxLength(8)>
    Public Property OuterPackQuantity() As Integer
        Get
            Return mintOuterPackQuantity
        End Get
        Set(ByVal intOuterPackQuantity As Integer)
            If mintOuterPackQuantity <> intOuterPackQuantity Then
                mintOuterPackQuantity = intOuterPackQuantity
                If Not Loading Then
                    Validate("OuterPackQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' On a fresh item, assigning "" is no change because the field already starts as "", so no
    ''' Validate runs for an empty unit.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Outer Pack UOM")>
    Public Property OuterPackUOM() As String
        Get
            Return mstrOuterPackUOM
        End Get
        Set(ByVal strOuterPackUOM As String)
            If mstrOuterPackUOM.Trim <> strOuterPackUOM Then
                mstrOuterPackUOM = strOuterPackUOM
                If Not Loading Then
                    Validate("OuterPackUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The outer, in, inner and inmost pack levels are independent Integers. Nothing checks that an
    ''' inner count fits within an outer one.
    ''' </summary>
    <BR.DisplayName("In Pack Quantity"), BR.MaxLength(8)>
    Public Property InPackQuantity() As Integer
        Get
            Return mintInPackQuantity
        End Get
        Set(ByVal intInPackQuantity As Integer)
            If mintInPackQuantity <> intInPackQuantity Then
                mintInPackQuantity = intInPackQuantity
                If Not Loading Then
                    Validate("InPackQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit for the in-pack level, trim-checked like the other unit fields.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("In Pack UOM")>
    Public Property InPackUOM() As String
        Get
            Return mstrInPackUOM
        End Get
        Set(ByVal strInPackUOM As String)
            If mstrInPackUOM.Trim <> strInPackUOM Then
                mstrInPackUOM = strInPackUOM
                If Not Loading Then
                    Validate("InPackUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Third pack level, an Integer with the exact-equality check.
    ''' </summary>
    <BR.MaxLength(8), BR.DisplayName("Inner Pack Quantity")>
    Public Property InnerPackQuantity() As Integer
        Get
            Return mintInnerPackQuantity
        End Get
        Set(ByVal intInnerPackQuantity As Integer)
            If mintInnerPackQuantity <> intInnerPackQuantity Then
                mintInnerPackQuantity = intInnerPackQuantity
                If Not Loading Then
                    Validate("InnerPackQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit for the inner pack level, with the same trim check.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Inner Pack UOM")>
    Public Property InnerPackUOM() As String
        Get
            Return mstrInnerPackUOM
        End Get
        Set(ByVal strInnerPackUOM As String)
            If mstrInnerPackUOM.Trim <> strInnerPackUOM Then
                mstrInnerPackUOM = strInnerPackUOM
                If Not Loading Then
                    Validate("InnerPackUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Innermost pack level. Its quantity and unit are validated under separate names.
    ''' </summary>
    <BR.DisplayName("Inmost Pack Quantity"), BR.MaxLength(8)>
    Public Property InmostPackQuantity() As Integer
        Get
            Return mintInmostPackQuantity
        End Get
        Set(ByVal intInmostPackQuantity As Integer)
            If mintInmostPackQuantity <> intInmostPackQuantity Then
                mintInmostPackQuantity = intInmostPackQuantity
                If Not Loading Then
                    Validate("InmostPackQuantity")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit for the inmost pack level, trim-checked.
    ''' </summary>
    <BR.DisplayName("Inmost Pack UOM"), BR.MaxLength(3)>
    Public Property InmostPackUOM() As String
        Get
            Return mstrInmostPackUOM
        End Get
        Set(ByVal strInmostPackUOM As String)
            If mstrInmostPackUOM.Trim <> strInmostPackUOM Then
                mstrInmostPackUOM = strInmostPackUOM
                If Not Loading Then
                    Validate("InmostPackUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(30). It is copied raw by LoadObject, Save and Update.
    ''' </summary>
    <BR.MaxLength(30), BR.DisplayName("Current Lot Number")>
    Public Property CurrentLotNumber() As String
        Get
            Return mstrCurrentLotNumber
        End Get
        Set(ByVal strCurrentLotNumber As String)
            If mstrCurrentLotNumber.Trim <> strCurrentLotNumber Then
                mstrCurrentLotNumber = strCurrentLotNumber
                If Not Loading Then
                    Validate("CurrentLotNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from CurrentLotNumber. Assigning a new current lot leaves this value as it
    ''' was.
    ''' </summary>
    <BR.MaxLength(30), BR.DisplayName("Previous Lot Number")>
    Public Property PreviousLotNumber() As String
        Get
            Return mstrPreviousLotNumber
        End Get
        Set(ByVal strPreviousLotNumber As String)
            If mstrPreviousLotNumber.Trim <> strPreviousLotNumber Then
                mstrPreviousLotNumber = strPreviousLotNumber
                If Not Loading Then
                    Validate("PreviousLotNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(2). This is a single scalar code, distinct from the ItemMarksAndNumbers
    ''' collection, whose records are loaded and sent as an array.
    ''' </summary>
    <BR.MaxLength(2), BR.DisplayName("Marking")>
    Public Property Marking() As String
        Get
            Return mstrMarking
        End Get
        Set(ByVal strMarking As String)
            If mstrMarking.Trim <> strMarking Then
                mstrMarking = strMarking
                If Not Loading Then
                    Validate("Marking")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The In and Out numbers below are four separate 35-character fields. No member copies one
    ''' into another.
    ''' </summary>
    <BR.MaxLength(35), BR.DisplayName("InMAWBOUCROBL Number")>
    Public Property InMAWBOUCROBLNumber() As String
        Get
            Return mstrInMAWBOUCROBLNumber
        End Get
        Set(ByVal strInMAWBOUCROBLNumber As String)
            If mstrInMAWBOUCROBLNumber.Trim <> strInMAWBOUCROBLNumber Then
                mstrInMAWBOUCROBLNumber = strInMAWBOUCROBLNumber
                If Not Loading Then
                    Validate("InMAWBOUCROBLNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Outbound counterpart of InMAWBOUCROBLNumber, set and validated on its own.
    ''' </summary>
    <BR.MaxLength(35), BR.DisplayName("OutMAWBOUCROBL Number")>
    Public Property OutMAWBOUCROBLNumber() As String
        Get
            Return mstrOutMAWBOUCROBLNumber
        End Get
        Set(ByVal strOutMAWBOUCROBLNumber As String)
            If mstrOutMAWBOUCROBLNumber.Trim <> strOutMAWBOUCROBLNumber Then
                mstrOutMAWBOUCROBLNumber = strOutMAWBOUCROBLNumber
                If Not Loading Then
                    Validate("OutMAWBOUCROBLNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Its trim check and validation run independently of InMAWBOUCROBLNumber.
    ''' </summary>
    <BR.MaxLength(35), BR.DisplayName("InHAWBHUCRHBL Number")>
    Public Property InHAWBHUCRHBLNumber() As String
        Get
            Return mstrInHAWBHUCRHBLNumber
        End Get
        Set(ByVal strInHAWBHUCRHBLNumber As String)
            If mstrInHAWBHUCRHBLNumber.Trim <> strInHAWBHUCRHBLNumber Then
                mstrInHAWBHUCRHBLNumber = strInHAWBHUCRHBLNumber
                If Not Loading Then
                    Validate("InHAWBHUCRHBLNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Outbound counterpart of InHAWBHUCRHBLNumber, with the same trim check.
    ''' </summary>
    <BR.MaxLength(35), BR.DisplayName("OutHAWBHUCRHBL Number")>
    Public Property OutHAWBHUCRHBLNumber() As String
        Get
            Return mstrOutHAWBHUCRHBLNumber
        End Get
        Set(ByVal strOutHAWBHUCRHBLNumber As String)
            If mstrOutHAWBHUCRHBLNumber.Trim <> strOutHAWBHUCRHBLNumber Then
                mstrOutHAWBHUCRHBLNumber = strOutHAWBHUCRHBLNumber
                If Not Loading Then
                    Validate("OutHAWBHUCRHBLNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Separate from mobjItemCertificate.ItemInvoiceNumber. Each is loaded and sent in its own
    ''' place, and neither is copied into the other.
    ''' </summary>
    <BR.MaxLength(35), BR.DisplayName("Item Invoice Number")>
    Public Property ItemInvoiceNumber() As String
        Get
            Return mstrItemInvoiceNumber
        End Get
        Set(ByVal strItemInvoiceNumber As String)
            If mstrItemInvoiceNumber.Trim <> strItemInvoiceNumber Then
                mstrItemInvoiceNumber = strItemInvoiceNumber
                If Not Loading Then
                    Validate("ItemInvoiceNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(7). The value is a Double compared exactly, and its unit code is kept in
    ''' EngineCapacityCode.
    ''' </summary>
    <BR.DisplayName("Engine Capacity Value"), BR.MaxLength(7)>
    Public Property EngineCapacityValue() As Double
        Get
            Return mdblEngineCapacityValue
        End Get
        Set(ByVal dblEngineCapacityValue As Double)
            If mdblEngineCapacityValue <> dblEngineCapacityValue Then
                mdblEngineCapacityValue = dblEngineCapacityValue
                If Not Loading Then
                    Validate("EngineCapacityValue")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Two-character code paired with EngineCapacityValue. The two are set and validated
    ''' separately.
    ''' </summary>
    <BR.MaxLength(2), BR.DisplayName("Engine Capacity Code")>
    Public Property EngineCapacityCode() As String
        Get
            Return mstrEngineCapacityCode
        End Get
        Set(ByVal strEngineCapacityCode As String)
            If mstrEngineCapacityCode.Trim <> strEngineCapacityCode Then
                mstrEngineCapacityCode = strEngineCapacityCode
                If Not Loading Then
                    Validate("EngineCapacityCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' One-character code with the trim check.
    ''' </summary>
    <BR.MaxLength(1), BR.DisplayName("Vehicle Type")>
    Public Property VehicleType() As String
        Get
            Return mstrVehicleType
        End Get
        Set(ByVal strVehicleType As String)
            If mstrVehicleType.Trim <> strVehicleType Then
                mstrVehicleType = strVehicleType
                If Not Loading Then
                    Validate("VehicleType")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(17). It is trim-checked and sent as held.
    ''' </summary>
    <BR.MaxLength(17), BR.DisplayName("Vehicle Registration Number")>
    Public Property VehicleRegistrationNumber() As String
        Get
            Return mstrVehicleRegistrationNumber
        End Get
        Set(ByVal strVehicleRegistrationNumber As String)
            If mstrVehicleRegistrationNumber.Trim <> strVehicleRegistrationNumber Then
                mstrVehicleRegistrationNumber = strVehicleRegistrationNumber
                If Not Loading Then
                    Validate("VehicleRegistrationNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The field starts from CalnoRixConstant.MinDate(), not from the Date default that TimeStamp
    ''' starts with.
    ''' </summary>
    <BR.DisplayName("Original Registration Date")>
    Public Property OriginalRegistrationDate() As Date
        Get
            Return mdteOriginalRegistrationDate
        End Get
        Set(ByVal dteOriginalRegistrationDate As Date)
            ' This setter assigns directly, with no change check and no Validate call. LoadObject
            ' and Save copy the date unchanged.
            mdteOriginalRegistrationDate = dteOriginalRegistrationDate
        End Set
    End Property

    ''' <summary>
    ''' Three-character code with the trim check, copied unchanged by LoadObject, Save and Update.
    ''' </summary>
    <BR.DisplayName("Preferential Code"), BR.MaxLength(3)>
    Public Property PreferentialCode() As String
        Get
            Return mstrPreferentialCode
        End Get
        Set(ByVal strPreferentialCode As String)
            If mstrPreferentialCode.Trim <> strPreferentialCode Then
                mstrPreferentialCode = strPreferentialCode
                If Not Loading Then
                    Validate("PreferentialCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as an Integer, so only whole percents are stored, and nothing here derives
    ''' GoodsServicesTaxAmount from it.
    ''' </summary>
    <BR.DisplayName("Goods Services Tax Percent"), BR.MaxLength(2)>
    Public Property GoodsServicesTaxPercent() As Integer
        Get
            Return mintGoodsServicesTaxPercent
        End Get
        Set(ByVal intGoodsServicesTaxPercent As Integer)
            If mintGoodsServicesTaxPercent <> intGoodsServicesTaxPercent Then
                mintGoodsServicesTaxPercent = intGoodsServicesTaxPercent
                If Not Loading Then
                    Validate("GoodsServicesTaxPercent")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as assigned, with no calculation from the percent or from any amount.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Goods Services Tax Amount")>
    Public Property GoodsServicesTaxAmount() As Double
        Get
            Return mdblGoodsServicesTaxAmount
        End Get
        Set(ByVal dblGoodsServicesTaxAmount As Double)
            If mdblGoodsServicesTaxAmount <> dblGoodsServicesTaxAmount Then
                mdblGoodsServicesTaxAmount = dblGoodsServicesTaxAmount
                If Not Loading Then
                    Validate("GoodsServicesTaxAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The excise rate value, rate unit and amount are separate properties, each validated under
    ''' its own name.
    ''' </summary>
    <BR.MaxLength(8), BR.DisplayName("Excise Duty Rate Value")>
    Public Property ExciseDutyRateValue() As Double
        Get
            Return mdblExciseDutyRateValue
        End Get
        Set(ByVal dblExciseDutyRateValue As Double)
            If mdblExciseDutyRateValue <> dblExciseDutyRateValue Then
                mdblExciseDutyRateValue = dblExciseDutyRateValue
                If Not Loading Then
                    Validate("ExciseDutyRateValue")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Three-character unit for the excise rate, trim-checked.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Excise Duty Rate UOM")>
    Public Property ExciseDutyRateUOM() As String
        Get
            Return mstrExciseDutyRateUOM
        End Get
        Set(ByVal strExciseDutyRateUOM As String)
            If mstrExciseDutyRateUOM.Trim <> strExciseDutyRateUOM Then
                mstrExciseDutyRateUOM = strExciseDutyRateUOM
                If Not Loading Then
                    Validate("ExciseDutyRateUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Excise amount held as assigned. No member multiplies the excise rate by a quantity.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Excise Duty Rate Amount")>
    Public Property ExciseDutyRateAmount() As Double
        Get
            Return mdblExciseDutyRateAmount
        End Get
        Set(ByVal dblExciseDutyRateAmount As Double)
            If mdblExciseDutyRateAmount <> dblExciseDutyRateAmount Then
                mdblExciseDutyRateAmount = dblExciseDutyRateAmount
                If Not Loading Then
                    Validate("ExciseDutyRateAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Customs group with the same layout as the excise group: value, unit and amount.
    ''' </summary>
    <BR.MaxLength(8), BR.DisplayName("Customs Duty Rate Value")>
    Public Property CustomsDutyRateValue() As Double
        Get
            Return mdblCustomsDutyRateValue
        End Get
        Set(ByVal dblCustomsDutyRateValue As Double)
            ' mdblcustomsDutyRateValue is the declared mdblCustomsDutyRateValue under different
            ' casing. VB identifiers ignore case, so the same field is compared here.
            If mdblcustomsDutyRateValue <> dblCustomsDutyRateValue Then
                mdblCustomsDutyRateValue = dblCustomsDutyRateValue
                If Not Loading Then
                    Validate("CustomsDutyRateValue")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit for the customs rate, trim-checked.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Customs Duty Rate UOM")>
    Public Property CustomsDutyRateUOM() As String
        Get
            Return mstrCustomsDutyRateUOM
        End Get
        Set(ByVal strCustomsDutyRateUOM As String)
            If mstrCustomsDutyRateUOM.Trim <> strCustomsDutyRateUOM Then
                mstrCustomsDutyRateUOM = strCustomsDutyRateUOM
                If Not Loading Then
                    Validate("CustomsDutyRateUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Customs amount held as assigned, with no calculation from the rate.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Customs Duty Rate Amount")>
    Public Property CustomsDutyRateAmount() As Double
        Get
            Return mdblCustomsDutyRateAmount
        End Get
        Set(ByVal dblCustomsDutyRateAmount As Double)
            If mdblCustomsDutyRateAmount <> dblCustomsDutyRateAmount Then
                mdblCustomsDutyRateAmount = dblCustomsDutyRateAmount
                If Not Loading Then
                    Validate("CustomsDutyRateAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rate value for the third tax group, compared exactly.
    ''' </summary>
    <BR.DisplayName("Other Tax Rate Value"), BR.MaxLength(8)>
    Public Property OtherTaxRateValue() As Double
        Get
            Return mdblOtherTaxRateValue
        End Get
        Set(ByVal dblOtherTaxRateValue As Double)
            If mdblOtherTaxRateValue <> dblOtherTaxRateValue Then
                mdblOtherTaxRateValue = dblOtherTaxRateValue
                If Not Loading Then
                    Validate("OtherTaxRateValue")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unit for the other tax rate, with the trim check.
    ''' </summary>
    <BR.MaxLength(3), BR.DisplayName("Other Tax Rate UOM")>
    Public Property OtherTaxRateUOM() As String
        Get
            Return mstrOtherTaxRateUOM
        End Get
        Set(ByVal strOtherTaxRateUOM As String)
            If mstrOtherTaxRateUOM.Trim <> strOtherTaxRateUOM Then
                mstrOtherTaxRateUOM = strOtherTaxRateUOM
                If Not Loading Then
                    Validate("OtherTaxRateUOM")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The amount is stored as assigned. Note that this name lacks the "Rate" found in the excise
    ''' and customs amount names.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Other Tax Amount")>
    Public Property OtherTaxAmount() As Double
        Get
            Return mdblOtherTaxAmount
        End Get
        Set(ByVal dblOtherTaxAmount As Double)
            If mdblOtherTaxAmount <> dblOtherTaxAmount Then
                mdblOtherTaxAmount = dblOtherTaxAmount
                If Not Loading Then
                    Validate("OtherTaxAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The four refund amounts are independent Doubles. None is computed from the matching tax
    ''' amount.
    ''' </summary>
    <BR.DisplayName("Goods Services Tax Refund Amount"), BR.MaxLength(16)>
    Public Property GoodsServicesTaxRefundAmount() As Double
        Get
            Return mdblGoodsServicesTaxRefundAmount
        End Get
        Set(ByVal dblGoodsServicesTaxRefundAmount As Double)
            If mdblGoodsServicesTaxRefundAmount <> dblGoodsServicesTaxRefundAmount Then
                mdblGoodsServicesTaxRefundAmount = dblGoodsServicesTaxRefundAmount
                If Not Loading Then
                    Validate("GoodsServicesTaxRefundAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Excise refund, compared exactly and validated under its own name.
    ''' </summary>
    <BR.DisplayName("Excise Duty Refund Amount"), BR.MaxLength(16)>
    Public Property ExciseDutyRefundAmount() As Double
        Get
            Return mdblExciseDutyRefundAmount
        End Get
        Set(ByVal dblExciseDutyRefundAmount As Double)
            If mdblExciseDutyRefundAmount <> dblExciseDutyRefundAmount Then
                mdblExciseDutyRefundAmount = dblExciseDutyRefundAmount
                If Not Loading Then
                    Validate("ExciseDutyRefundAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Customs refund, handled like the other refund amounts.
    ''' </summary>
    <BR.MaxLength(16), BR.DisplayName("Customs Duty Refund Amount")>
    Public Property CustomsDutyRefundAmount() As Double
        Get
            Return mdblCustomsDutyRefundAmount
        End Get
        Set(ByVal dblCustomsDutyRefundAmount As Double)
            If mdblCustomsDutyRefundAmount <> dblCustomsDutyRefundAmount Then
                mdblCustomsDutyRefundAmount = dblCustomsDutyRefundAmount
                If Not Loading Then
                    Validate("CustomsDutyRefundAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last of the refund amounts, and the last scalar that Save and Update copy before the child
    ''' arrays.
    ''' </summary>
    <BR.DisplayName("Other Tax Refund Amount"), BR.MaxLength(16)>
    Public Property OtherTaxRefundAmount() As Double
        Get
            Return mdblOtherTaxRefundAmount
        End Get
        Set(ByVal dblOtherTaxRefundAmount As Double)
            If mdblOtherTaxRefundAmount <> dblOtherTaxRefundAmount Then
                mdblOtherTaxRefundAmount = dblOtherTaxRefundAmount
                If Not Loading Then
                    Validate("OtherTaxRefundAmount")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' LoadObject overwrites this field directly whenever description records come back, so a value
    ''' set through this property lasts only until the next LoadRecord or Rollback that brings
    ''' descriptions.
    ''' </summary>
    <BR.DisplayName("Item GDS Descriptions")>
    Public Property ItemGDSDescriptions() As String
        Get
            Return mstrItemGDSDescriptions
        End Get
        Set(ByVal strItemGDSDescriptions As String)
            ' This comparison does not trim the stored value, unlike the other string setters. A
            ' difference only in padding counts as a change, and the setter does not fail if the
            ' field holds Nothing.
            If mstrItemGDSDescriptions <> strItemGDSDescriptions Then
                mstrItemGDSDescriptions = strItemGDSDescriptions
                If Not Loading Then
                    Validate("ItemGDSDescriptions")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the owned collection itself, so callers can add or remove entries in
    ''' place. Such edits do not set mblnDirty here, unlike replacing the whole collection.
    ''' </summary>
    <BR.DisplayName("Item Descriptions")>
    Public Property ItemDescriptions() As ItemDescriptions
        Get
            Return mobjItemDescriptions
        End Get
        Set(ByVal obj As ItemDescriptions)
            ' Replacing a child collection skips Validate and sets mblnDirty directly, so Save and
            ' Update will write even when no scalar field changed. The new object must not be
            ' Nothing: LoadObject calls Clear on it, and Save and Update read its Count.
            mobjItemDescriptions = obj
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adding through the getter is not tracked as dirty. Replacing the collection is.
    ''' </summary>
    <BR.DisplayName("Item Marks And Numbers")>
    Public Property ItemMarksAndNumbers() As ItemMarksAndNumbersS
        Get
            Return mobjItemMarksAndNumbers
        End Get
        Set(ByVal obj As ItemMarksAndNumbersS)
            ' The same rules as ItemDescriptions apply: mblnDirty is set directly, and the
            ' collection must not be Nothing because LoadObject clears it and Save and Update read
            ' its Count.
            mobjItemMarksAndNumbers = obj
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Edits to a product's additionals made through the returned collection reach Save and Update,
    ''' because both walk these objects directly.
    ''' </summary>
    <BR.DisplayName("Item CASC Products")>
    Public Property ItemCASCProducts() As ItemCASCProducts
        Get
            Return mobjItemCASCProducts
        End Get
        Set(ByVal obj As ItemCASCProducts)
            ' The same rules as ItemDescriptions apply. In addition, every product in the
            ' collection needs a non-Nothing additionals collection for Save and Update.
            mobjItemCASCProducts = obj
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Field edits on the returned certificate are picked up by the next Save or Update, which copy
    ''' every certificate field.
    ''' </summary>
    <BR.DisplayName("Item Certificate")>
    Public Property ItemCertificate() As ItemCertificate
        Get
            Return mobjItemCertificate
        End Get
        Set(ByVal obj As ItemCertificate)
            ' Replacing the certificate sets mblnDirty directly. The object must not be Nothing,
            ' because LoadObject, Save and Update read and write its fields.
            mobjItemCertificate = obj
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is the item's own completion flag. The certificate and the child records each keep a
    ''' separate one.
    ''' </summary>
    <BR.DisplayName("Complete Indicator")>
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal bolCompleteIndicator As Boolean)
            ' This setter assigns directly, with no validation. LoadObject, Save and Update copy
            ' the value unchanged.
            mbolCompleteIndicator = bolCompleteIndicator
        End Set
    End Property

    ''' <summary>
    ''' Declared MaxLength(10), with the trim check. It is separate from the TaskID of the
    ''' certificate and of each child record.
    ''' </summary>
    <BR.MaxLength(10), BR.DisplayName("Task ID")>
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal strTaskID As String)
            ' TaskID uses the same trim-based change check as HSCode.
            If mstrTaskID.Trim <> strTaskID Then
                mstrTaskID = strTaskID
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts at the Date default rather than CalnoRixConstant.MinDate(). Save and Update send
    ''' whatever it holds.
    ''' </summary>
    <BR.DisplayName("Time Stamp")>
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal dteTimeStamp As Date)
            ' TimeStamp is only copied to and from msItem. Nothing in this class sets it from the
            ' clock.
            mdteTimeStamp = dteTimeStamp
        End Set
    End Property

    ''' <summary>
    ''' Local label only. It is set by the keyed constructor or this setter and returned by
    ''' ToString.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal strKey As String)
            ' Key carries no rule attributes and never triggers validation.
            mstrKey = strKey
        End Set
    End Property


    ''' <summary>
    ''' Item-level flag with no rule checks. It travels with the item's own fields, not with the
    ''' certificate's.
    ''' </summary>
    <BR.DisplayName("Item CertficateCDSIndicator")>
    Public Property ItemCertficateCDSIndicator() As Boolean
        Get
            Return mbolItemCertficateCDSIndicator
        End Get
        Set(ByVal bolItemCertficateCDSIndicator As Boolean)
            ' This setter assigns directly, with no validation. Load, Save and Update copy the
            ' value unchanged.
            mbolItemCertficateCDSIndicator = bolItemCertficateCDSIndicator
        End Set
    End Property


    ''' <summary>
    ''' The display text is only the key, so two items built without a key both show as empty.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' An item built with the parameterless constructor returns an empty string, because
        ' mstrKey starts as "".
        Return mstrKey
    End Function

    ''' <summary>
    ''' Each constructor assigns mobjRules before returning, so Save and Update always find an
    ''' object whose Count they can read.
    ''' </summary>
    Public Sub New()
        ' A new rules object per item keeps broken rules from being shared between items.
        mobjRules = New TradEConnectUC.BrokenRules
        ' JobNumber is marked broken from the start. Save and Update both require mobjRules.Count
        ' = 0, so they do nothing until this rule is cleared.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' With no JobNumber rule registered, the JobNumber gate that New() sets up is absent for keyed
    ''' items.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        ' Unlike New(), this constructor registers no JobNumber rule.
        mobjRules = New TradEConnectUC.BrokenRules
        ' Only the key is set. Every other field keeps its declared start value.
        mstrKey = strKey
    End Sub

    ''' <summary>
    ''' This reads the record that matches the four key fields, so JobNumber, CRNumber, UserID and
    ''' SequenceNumber must be set before calling it. Exceptions from the data layer reach the
    ''' caller.
    ''' </summary>
    Public Sub LoadRecord()
        ' The Catch only rethrows, so any failure reaches the caller with the fields unchanged.
        Try
            ' A new ItemDC is created for each call and used through the IItem interface. Nothing
            ' is cached between loads.
            Dim objData As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
            ' msItem is replaced as a whole, so a later Rollback restores exactly this loaded
            ' state.
            msItem = objData.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            ' This only drops the local reference. No close or dispose call is made on the data
            ' object.
            objData = Nothing
            ' This runs only after Load has returned, so a failed Load leaves both msItem and the
            ' fields as they were.
            LoadObject()
        Catch exc As Exception
            ' Rethrows the caught exception with no cleanup, since nothing was changed before the
            ' failure.
            Throw exc
        End Try
    End Sub

    ''' <summary>
    ''' This copies msItem into the object. Most values go straight into the private members,
    ''' skipping the setters, their change checks and validation.
    ''' </summary>
    Private Sub LoadObject()
        ' Loading is neither set nor checked here. The direct field writes do not need it, and the
        ' two indicator setters that are called never consult it.
        mstrJobNumber = msItem.JobNumber
        mstrCRNumber = msItem.CRNumber
        mstrUserID = msItem.UserID
        ' The key fields are written straight to the members, not through their setters, so
        ' loading leaves mobjRules unchanged.
        mintSequenceNumber = msItem.SequenceNumber
        ' A Nothing coming from the structure lands here unchanged, and the next HSCode assignment
        ' would then throw in Trim. The same holds for every copied string field whose setter
        ' trims.
        mstrHSCode = msItem.HSCode
        mstrShortCode = msItem.ShortCode
        ' HSType and DutyRateType are copied straight into their fields. The two indicators are
        ' set through their property setters rather than their fields.
        mstrHSTYpe = msItem.HSType

        mstrDutyRateType = msItem.DutyRateType
        ' Writing through Me.DutiableIndicator has the same effect as writing the field, because
        ' that setter has no check and no side effect.
        Me.DutiableIndicator = msItem.DutiableIndicator
        Me.ControlledIndicator = msItem.ControlledIndicator
        mdblItemQuantity = msItem.ItemQuantity
        mstrItemUOM = msItem.ItemUOM
        mdblTotalDutiableQuantity = msItem.TotalDutiableQuantity
        mstrTotalDutiableUOM = msItem.TotalDutiableUOM
        mdblDutiableQuantity = msItem.DutiableQuantity
        mstrDutiableUOM = msItem.DutiableUOM
        mdblAlcoholPercentQuantity = msItem.AlcoholPercentQuantity
        mstrAlcoholPercentUOM = msItem.AlcoholPercentUOM
        mstrCountryOrigin = msItem.CountryOrigin
        mdblCIFFOBAmount = msItem.CIFFOBAmount
        mdblLastSellingPriceAmount = msItem.LastSellingPriceAmount
        mdblUnitPriceAmount = msItem.UnitPriceAmount
        mstrUnitPriceCurrencyCode = msItem.UnitPriceCurrencyCode
        mdblUnitPriceExchangeRate = msItem.UnitPriceExchangeRate
        mdblOptionalItemChargeAmount = msItem.OptionalItemChargeAmount
        mstrOptionalItemChargeCurrencyCode = msItem.OptionalItemChargeCurrencyCode
        mdblOptionalItemChargeExchangeRate = msItem.OptionalItemChargeExchangeRate
        mstrBrandName = msItem.BrandName
        mstrModelDescription = msItem.ModelDescription
        ' Copied raw like the other strings. Its setter, having no Trim, is the one string setter
        ' that accepts a Nothing loaded here.
        mstrDangerousGoodsIndicator = msItem.DangerousGoodsIndicator
        mintOuterPackQuantity = msItem.OuterPackQuantity
        mstrOuterPackUOM = msItem.OuterPackUOM
        mintInPackQuantity = msItem.InPackQuantity
        mstrInPackUOM = msItem.InPackUOM
        mintInnerPackQuantity = msItem.InnerPackQuantity
        mstrInnerPackUOM = msItem.InnerPackUOM
        mintInmostPackQuantity = msItem.InmostPackQuantity
        mstrInmostPackUOM = msItem.InmostPackUOM
        mstrCurrentLotNumber = msItem.CurrentLotNumber
        mstrPreviousLotNumber = msItem.PreviousLotNumber
        mstrMarking = msItem.Marking
        mstrInMAWBOUCROBLNumber = msItem.InMAWBOUCROBLNumber
        mstrOutMAWBOUCROBLNumber = msItem.OutMAWBOUCROBLNumber
        mstrInHAWBHUCRHBLNumber = msItem.InHAWBHUCRHBLNumber
        mstrOutHAWBHUCRHBLNumber = msItem.OutHAWBHUCRHBLNumber
        mstrItemInvoiceNumber = msItem.ItemInvoiceNumber
        mdblEngineCapacityValue = msItem.EngineCapacityValue
        mstrEngineCapacityCode = msItem.EngineCapacityCode
        mstrVehicleType = msItem.VehicleType
        mstrVehicleRegistrationNumber = msItem.VehicleRegistrationNumber
        ' Replaces the CalnoRixConstant.MinDate() start value, so after a load the field shows
        ' only what the structure holds.
        mdteOriginalRegistrationDate = msItem.OriginalRegistrationDate
        mstrPreferentialCode = msItem.PreferentialCode
        mintGoodsServicesTaxPercent = msItem.GoodsServicesTaxPercent
        mdblGoodsServicesTaxAmount = msItem.GoodsServicesTaxAmount
        mdblExciseDutyRateValue = msItem.ExciseDutyRateValue
        mstrExciseDutyRateUOM = msItem.ExciseDutyRateUOM
        mdblExciseDutyRateAmount = msItem.ExciseDutyRateAmount
        mdblCustomsDutyRateValue = msItem.CustomsDutyRateValue
        mstrCustomsDutyRateUOM = msItem.CustomsDutyRateUOM
        mdblCustomsDutyRateAmount = msItem.CustomsDutyRateAmount
        mdblOtherTaxRateValue = msItem.OtherTaxRateValue
        mstrOtherTaxRateUOM = msItem.OtherTaxRateUOM
        mdblOtherTaxAmount = msItem.OtherTaxAmount
        mdblGoodsServicesTaxRefundAmount = msItem.GoodsServicesTaxRefundAmount
        mdblExciseDutyRefundAmount = msItem.ExciseDutyRefundAmount
        mdblCustomsDutyRefundAmount = msItem.CustomsDutyRefundAmount
        mdblOtherTaxRefundAmount = msItem.OtherTaxRefundAmount

        ' Descriptions are cleared before the Nothing check. A record without descriptions
        ' therefore leaves the collection empty instead of keeping the previous load's entries.
        mobjItemDescriptions.Clear()
        ' i serves all three outer loops and j the additionals loop. Each loop resets its counter
        ' at the start, so no value carries over between loops.
        Dim i As Integer
        Dim j As Integer
        Dim objCASCProduct As ItemCASCProduct
        Dim objCASCProductAdditional As ItemCASCProductAdditional
        Dim objItemDescription As ItemDescription
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers

        ' A Nothing array means no description records. A zero-length array also gives no passes,
        ' because the loop then runs from 0 to -1.
        If Not msItem.ItemDescriptions Is Nothing Then
            For i = 0 To msItem.ItemDescriptions.Length - 1
                ' A new object is built for each record, so the refilled collection shares no
                ' entries with an earlier load, and a reference to an old entry keeps its old
                ' values.
                objItemDescription = New ItemDescription
                objItemDescription.JobNumber = msItem.ItemDescriptions(i).JobNumber
                objItemDescription.CRNumber = msItem.ItemDescriptions(i).CRNumber
                objItemDescription.UserID = msItem.ItemDescriptions(i).UserID
                objItemDescription.ItemNumber = msItem.ItemDescriptions(i).ItemNumber
                objItemDescription.DescriptionType = msItem.ItemDescriptions(i).DescriptionType
                objItemDescription.SequenceNumber = msItem.ItemDescriptions(i).SequenceNumber
                objItemDescription.Description1 = msItem.ItemDescriptions(i).Description1
                objItemDescription.Description2 = msItem.ItemDescriptions(i).Description2
                objItemDescription.Description3 = msItem.ItemDescriptions(i).Description3
                objItemDescription.Description4 = msItem.ItemDescriptions(i).Description4
                objItemDescription.Description5 = msItem.ItemDescriptions(i).Description5
                objItemDescription.Description6 = msItem.ItemDescriptions(i).Description6
                objItemDescription.Description7 = msItem.ItemDescriptions(i).Description7
                objItemDescription.Description8 = msItem.ItemDescriptions(i).Description8
                objItemDescription.Description9 = msItem.ItemDescriptions(i).Description9
                objItemDescription.Description10 = msItem.ItemDescriptions(i).Description10
                objItemDescription.Description11 = msItem.ItemDescriptions(i).Description11
                objItemDescription.CompleteIndicator = msItem.ItemDescriptions(i).CompleteIndicator
                objItemDescription.TaskID = msItem.ItemDescriptions(i).TaskID
                objItemDescription.TimeStamp = msItem.ItemDescriptions(i).TimeStamp
                ' The object is added before the summary text is built, so the collection and
                ' mstrItemGDSDescriptions reflect the same last record.
                mobjItemDescriptions.Add(objItemDescription)
                ' This is overwritten on every pass, so after the loop it holds Description1 to
                ' Description5 of the last description record only, joined with no separator.
                ' Description6 to Description11 are left out. For example, a last record with
                ' Description1 "STEEL " and Description2 "BOLTS" gives "STEEL BOLTS". When there
                ' are no description records, the previous value stays.
                mstrItemGDSDescriptions = objItemDescription.Description1 & objItemDescription.Description2 & objItemDescription.Description3 & objItemDescription.Description4 & objItemDescription.Description5
                ' Clearing the local does not affect the entry just added, because the collection
                ' keeps its own reference.
                objItemDescription = Nothing
            Next
        End If
        objItemDescription = Nothing

        ' Markings follow the same clear-then-fill pattern as descriptions. A Nothing array leaves
        ' the collection empty.
        mobjItemMarksAndNumbers.Clear()
        If Not msItem.ItemMarksAndNumbers Is Nothing Then
            ' Each marking record becomes its own object. Its key fields are taken as stored, and
            ' nothing here checks them against the item's key.
            For i = 0 To msItem.ItemMarksAndNumbers.Length - 1
                objItemMarksAndNumbers = New ItemMarksAndNumbers
                objItemMarksAndNumbers.JobNumber = msItem.ItemMarksAndNumbers(i).JobNumber
                objItemMarksAndNumbers.CRNumber = msItem.ItemMarksAndNumbers(i).CRNumber
                objItemMarksAndNumbers.UserID = msItem.ItemMarksAndNumbers(i).UserID
                objItemMarksAndNumbers.ItemNumber = msItem.ItemMarksAndNumbers(i).ItemNumber
                objItemMarksAndNumbers.SequenceNumber = msItem.ItemMarksAndNumbers(i).SequenceNumber
                objItemMarksAndNumbers.MarksAndNumbers = msItem.ItemMarksAndNumbers(i).MarksAndNumbers
                objItemMarksAndNumbers.CompleteIndicator = msItem.ItemMarksAndNumbers(i).CompleteIndicator
                objItemMarksAndNumbers.TaskID = msItem.ItemMarksAndNumbers(i).TaskID
                objItemMarksAndNumbers.TimeStamp = msItem.ItemMarksAndNumbers(i).TimeStamp
                ' Entries are added in array order, the same order in which the loop reads them.
                mobjItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                objItemMarksAndNumbers = Nothing
            Next
        End If
        objItemMarksAndNumbers = Nothing

        ' Controlled products also follow the clear-then-fill pattern, so a repeated load never
        ' duplicates entries.
        mobjItemCASCProducts.Clear()
        ' A Nothing products array leaves the already cleared collection empty.
        If Not msItem.ItemCASCProducts Is Nothing Then
            For i = 0 To msItem.ItemCASCProducts.Length - 1
                ' The new product must expose a usable ItemCASCProductAdditionals of its own,
                ' because additionals are added to it below without any check.
                objCASCProduct = New ItemCASCProduct
                objCASCProduct.JobNumber = msItem.ItemCASCProducts(i).JobNumber
                objCASCProduct.CRNumber = msItem.ItemCASCProducts(i).CRNumber
                objCASCProduct.UserID = msItem.ItemCASCProducts(i).UserID
                objCASCProduct.ItemNumber = msItem.ItemCASCProducts(i).ItemNumber
                objCASCProduct.SequenceNumber = msItem.ItemCASCProducts(i).SequenceNumber
                objCASCProduct.CASCProductCode = msItem.ItemCASCProducts(i).CASCProductCode
                objCASCProduct.CASCProductQuantity = msItem.ItemCASCProducts(i).CASCProductQuantity
                objCASCProduct.CASCProductUOM = msItem.ItemCASCProducts(i).CASCProductUOM
                objCASCProduct.CompleteIndicator = msItem.ItemCASCProducts(i).CompleteIndicator
                objCASCProduct.TaskID = msItem.ItemCASCProducts(i).TaskID
                objCASCProduct.TimeStamp = msItem.ItemCASCProducts(i).TimeStamp
                ' A product with a Nothing additionals array is still added, just without
                ' additionals.
                If Not msItem.ItemCASCProducts(i).ItemCASCProductAdditionals Is Nothing Then
                    ' j restarts at 0 for each product. Each additional is attached to its product
                    ' before the product joins the item's collection.
                    For j = 0 To msItem.ItemCASCProducts(i).ItemCASCProductAdditionals.Length - 1
                        objCASCProductAdditional = New ItemCASCProductAdditional
                        objCASCProductAdditional.JobNumber = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).JobNumber
                        objCASCProductAdditional.CRNumber = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).CRNumber
                        objCASCProductAdditional.UserID = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).UserID
                        objCASCProductAdditional.ItemNumber = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).ItemNumber
                        objCASCProductAdditional.SequenceNumber = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).SequenceNumber
                        objCASCProductAdditional.CASCProductCode = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).CASCProductCode
                        objCASCProductAdditional.AdditionalSequenceNumber = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).AdditionalSequenceNumber
                        objCASCProductAdditional.CASCCodeOne = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).CASCCodeOne
                        objCASCProductAdditional.CASCCodeTwo = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).CASCCodeTwo
                        objCASCProductAdditional.CASCCodeThree = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).CASCCodeThree
                        objCASCProductAdditional.EndUseDescription1 = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).EndUseDescription1
                        objCASCProductAdditional.EndUseDescription2 = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).EndUseDescription2
                        objCASCProductAdditional.EndUseDescription3 = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).EndUseDescription3
                        objCASCProductAdditional.CompleteIndicator = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).CompleteIndicator
                        objCASCProductAdditional.TaskID = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).TaskID
                        objCASCProductAdditional.TimeStamp = msItem.ItemCASCProducts(i).ItemCASCProductAdditionals(j).TimeStamp
                        ' The additional goes into the product's own collection, not into any
                        ' item-level list.
                        objCASCProduct.ItemCASCProductAdditionals.Add(objCASCProductAdditional)
                        objCASCProductAdditional = Nothing
                    Next
                End If
                ' The product is added only after all its additionals are attached, so a caller
                ' never sees a half-filled product here.
                mobjItemCASCProducts.Add(objCASCProduct)
                objCASCProduct = Nothing
            Next
        End If
        objCASCProduct = Nothing


        ' The certificate is copied field by field into the existing object rather than replaced,
        ' so other holders of the ItemCertificate reference see the loaded values.
        mobjItemCertificate.JobNumber = msItem.ItemCertificate.JobNumber
        ' Unlike the arrays above, msItem.ItemCertificate is read without a Nothing check.
        mobjItemCertificate.CRNumber = msItem.ItemCertificate.CRNumber
        mobjItemCertificate.UserID = msItem.ItemCertificate.UserID
        mobjItemCertificate.ItemNumber = msItem.ItemCertificate.ItemNumber
        mobjItemCertificate.ItemCertificateQuantity = msItem.ItemCertificate.ItemCertificateQuantity
        mobjItemCertificate.ItemCertificateUOM = msItem.ItemCertificate.ItemCertificateUOM
        mobjItemCertificate.ItemValue = msItem.ItemCertificate.ItemValue
        mobjItemCertificate.CIFFOBAmount = msItem.ItemCertificate.CIFFOBAmount
        mobjItemCertificate.ManufacturingCostDate = msItem.ItemCertificate.ManufacturingCostDate
        mobjItemCertificate.TextileCategoryCode = msItem.ItemCertificate.TextileCategoryCode
        mobjItemCertificate.TextileQuotaQuantity = msItem.ItemCertificate.TextileQuotaQuantity
        mobjItemCertificate.TextileQuotaUOM = msItem.ItemCertificate.TextileQuotaUOM
        mobjItemCertificate.ItemInvoiceNumber = msItem.ItemCertificate.ItemInvoiceNumber
        mobjItemCertificate.ItemInvoiceDate = msItem.ItemCertificate.ItemInvoiceDate
        mobjItemCertificate.OriginCriterion1 = msItem.ItemCertificate.OriginCriterion1
        mobjItemCertificate.OriginCriterion2 = msItem.ItemCertificate.OriginCriterion2
        mobjItemCertificate.OriginCriterion3 = msItem.ItemCertificate.OriginCriterion3
        mobjItemCertificate.CertificateHSCode = msItem.ItemCertificate.CertificateHSCode
        mobjItemCertificate.ContentPercent = msItem.ItemCertificate.ContentPercent

        ' These three certificate fields are separate from the item-level CompleteIndicator,
        ' TaskID and TimeStamp set just below.
        mobjItemCertificate.CompleteIndicator = msItem.ItemCertificate.CompleteIndicator
        mobjItemCertificate.TaskID = msItem.ItemCertificate.TaskID
        mobjItemCertificate.TimeStamp = msItem.ItemCertificate.TimeStamp

        ' The item-level flags are copied after all the children, so any failure in the child
        ' copying leaves them at their earlier values.
        mbolCompleteIndicator = msItem.CompleteIndicator
        mstrTaskID = msItem.TaskID
        mdteTimeStamp = msItem.TimeStamp
        ' The CDS flag is the last value copied, directly from the item level of msItem.
        mbolItemCertficateCDSIndicator = msItem.ItemCertficateCDSIndicator
    End Sub

    ''' <summary>
    ''' This restores the fields from msItem, which holds the state last loaded or last written by
    ''' Save or Update, not the state in the database. It leaves mblnDirty unchanged. Only
    ''' LoadRecord and Save put key fields into msItem, so after an Update the key reverts to the
    ''' one last loaded or saved.
    ''' </summary>
    Public Sub Rollback()
        ' Because LoadObject rebuilds the children from msItem's arrays, Rollback also drops child
        ' entries added since the last load or write and replaces each kept entry with a new
        ' object. Calling it before any LoadRecord or Save copies an msItem that was never filled.
        LoadObject()
    End Sub

    ''' <summary>
    ''' This removes the stored record by the four key fields. No broken-rule or dirty check
    ''' applies, and the fields and collections in memory are left as they are.
    ''' </summary>
    Public Sub Delete()
        ' Any exception is rethrown unchanged, and the object in memory is not reset afterwards.
        Try
            Dim objData As QuareVel.Shared.Interfaces.IItem = New QuareVel.DC.ItemDC
            ' The current field values are used, so a key changed since loading deletes the record
            ' under the new key, not the one that was loaded.
            objData.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objData = Nothing
        Catch exc As Exception
            ' Rethrows as LoadRecord does. No event is raised for a delete.
            Throw exc
        End Try
    End Sub

    ''' <summary>
    ''' This writes the whole item, including descriptions, markings, controlled products with their
    ''' additionals, and the certificate, through ItemDC.Save.
    ''' </summary>
    Public Sub Save()

        ' The whole write, copy loops included, sits inside one Try. A failure partway through
        ' leaves msItem partly overwritten, and a later Rollback restores that mixed state.
        Try
            ' If any rule is broken or mblnDirty is False, Save returns without writing and
            ' without raising an event. A caller cannot tell a skipped save from a completed one.
            If mobjRules.Count = 0 Then
                ' Within this class, mblnDirty is set True only by the four child setters. Scalar
                ' setters and in-place collection edits do not assign it here.
                If mblnDirty Then
                    ' The locals are declared inside the guarded branch, so none exists when the
                    ' guards skip the write.
                    Dim objData As QuareVel.Shared.Interfaces.IItem
                    Dim intRecordCount As Integer
                    Dim intAdditionalCount As Integer
                    Dim sItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct
                    Dim sItemDescription As QuareVel.Shared.Structures.structItemDescription
                    Dim sItemMarksAndNumbers As QuareVel.Shared.Structures.structItemMarksAndNumbers
                    Dim objItemDescription As ItemDescription
                    Dim objItemMarksAndNumbers As ItemMarksAndNumbers
                    Dim objItemCASCProduct As ItemCASCProduct
                    Dim sItemCASCProductAdditional As QuareVel.Shared.Structures.structItemCASCProductAdditional
                    Dim objItemCASCProductAdditional As ItemCASCProductAdditional
                    ' Unlike Update, Save also copies the key fields into msItem.
                    msItem.JobNumber = mstrJobNumber
                    msItem.CRNumber = mstrCRNumber
                    msItem.UserID = mstrUserID
                    msItem.SequenceNumber = mintSequenceNumber
                    ' Values are sent as held, untrimmed, including any padding kept by the
                    ' trim-based change checks.
                    msItem.HSCode = mstrHSCode
                    msItem.ShortCode = mstrShortCode
                    msItem.HSType = mstrHSTYpe
                    msItem.DutyRateType = mstrDutyRateType
                    msItem.DutiableIndicator = mbolDutiableIndicator
                    msItem.ControlledIndicator = mbolControlledIndicator
                    msItem.ItemQuantity = mdblItemQuantity
                    msItem.ItemUOM = mstrItemUOM
                    msItem.TotalDutiableQuantity = mdblTotalDutiableQuantity
                    msItem.TotalDutiableUOM = mstrTotalDutiableUOM
                    msItem.DutiableQuantity = mdblDutiableQuantity
                    msItem.DutiableUOM = mstrDutiableUOM
                    msItem.AlcoholPercentQuantity = mdblAlcoholPercentQuantity
                    msItem.AlcoholPercentUOM = mstrAlcoholPercentUOM
                    msItem.CountryOrigin = mstrCountryOrigin
                    msItem.CIFFOBAmount = mdblCIFFOBAmount
                    msItem.LastSellingPriceAmount = mdblLastSellingPriceAmount
                    msItem.UnitPriceAmount = mdblUnitPriceAmount
                    msItem.UnitPriceCurrencyCode = mstrUnitPriceCurrencyCode
                    msItem.UnitPriceExchangeRate = mdblUnitPriceExchangeRate
                    msItem.OptionalItemChargeAmount = mdblOptionalItemChargeAmount
                    msItem.OptionalItemChargeCurrencyCode = mstrOptionalItemChargeCurrencyCode
                    msItem.OptionalItemChargeExchangeRate = mdblOptionalItemChargeExchangeRate
                    msItem.BrandName = mstrBrandName
                    msItem.ModelDescription = mstrModelDescription
                    ' Because its setter accepts Nothing, this value can reach msItem as Nothing.
                    msItem.DangerousGoodsIndicator = mstrDangerousGoodsIndicator
                    msItem.OuterPackQuantity = mintOuterPackQuantity
                    msItem.OuterPackUOM = mstrOuterPackUOM
                    msItem.InPackQuantity = mintInPackQuantity
                    msItem.InPackUOM = mstrInPackUOM
                    msItem.InnerPackQuantity = mintInnerPackQuantity
                    msItem.InnerPackUOM = mstrInnerPackUOM
                    msItem.InmostPackQuantity = mintInmostPackQuantity
                    msItem.InmostPackUOM = mstrInmostPackUOM
                    msItem.CurrentLotNumber = mstrCurrentLotNumber
                    msItem.PreviousLotNumber = mstrPreviousLotNumber
                    msItem.Marking = mstrMarking
                    msItem.InMAWBOUCROBLNumber = mstrInMAWBOUCROBLNumber
                    msItem.OutMAWBOUCROBLNumber = mstrOutMAWBOUCROBLNumber
                    msItem.InHAWBHUCRHBLNumber = mstrInHAWBHUCRHBLNumber
                    msItem.OutHAWBHUCRHBLNumber = mstrOutHAWBHUCRHBLNumber
                    msItem.ItemInvoiceNumber = mstrItemInvoiceNumber
                    msItem.EngineCapacityValue = mdblEngineCapacityValue
                    msItem.EngineCapacityCode = mstrEngineCapacityCode
                    msItem.VehicleType = mstrVehicleType
                    msItem.VehicleRegistrationNumber = mstrVehicleRegistrationNumber
                    ' The date goes out exactly as held, so an item that never set it sends its
                    ' CalnoRixConstant.MinDate() start value.
                    msItem.OriginalRegistrationDate = mdteOriginalRegistrationDate
                    msItem.PreferentialCode = mstrPreferentialCode
                    msItem.GoodsServicesTaxPercent = mintGoodsServicesTaxPercent
                    msItem.GoodsServicesTaxAmount = mdblGoodsServicesTaxAmount
                    msItem.ExciseDutyRateValue = mdblExciseDutyRateValue
                    msItem.ExciseDutyRateUOM = mstrExciseDutyRateUOM
                    msItem.ExciseDutyRateAmount = mdblExciseDutyRateAmount
                    msItem.CustomsDutyRateValue = mdblCustomsDutyRateValue
                    msItem.CustomsDutyRateUOM = mstrCustomsDutyRateUOM
                    msItem.CustomsDutyRateAmount = mdblCustomsDutyRateAmount
                    msItem.OtherTaxRateValue = mdblOtherTaxRateValue
                    msItem.OtherTaxRateUOM = mstrOtherTaxRateUOM
                    msItem.OtherTaxAmount = mdblOtherTaxAmount
                    msItem.GoodsServicesTaxRefundAmount = mdblGoodsServicesTaxRefundAmount
                    msItem.ExciseDutyRefundAmount = mdblExciseDutyRefundAmount
                    msItem.CustomsDutyRefundAmount = mdblCustomsDutyRefundAmount
                    msItem.OtherTaxRefundAmount = mdblOtherTaxRefundAmount

                    ' ReDim to Count - 1 sizes the array exactly: three descriptions give indices
                    ' 0 to 2. An empty collection gives ReDim (-1), which is a zero-length array
                    ' rather than Nothing, so the data layer always receives an array.
                    ReDim msItem.ItemDescriptions(mobjItemDescriptions.Count - 1)
                    ' intRecordCount is the array write index and advances once per collection
                    ' entry, in step with For Each.
                    intRecordCount = 0
                    ' Entries are written in the collection's enumeration order, with
                    ' intRecordCount as the matching array index.
                    For Each objItemDescription In mobjItemDescriptions
                        ' A fresh structure is built for each entry, so no field left over from
                        ' the previous entry is carried into the next.
                        sItemDescription = New QuareVel.Shared.Structures.structItemDescription
                        sItemDescription.JobNumber = objItemDescription.JobNumber
                        sItemDescription.CRNumber = objItemDescription.CRNumber
                        sItemDescription.UserID = objItemDescription.UserID
                        sItemDescription.ItemNumber = objItemDescription.ItemNumber
                        sItemDescription.DescriptionType = objItemDescription.DescriptionType
                        sItemDescription.SequenceNumber = objItemDescription.SequenceNumber
                        sItemDescription.Description1 = objItemDescription.Description1
                        sItemDescription.Description2 = objItemDescription.Description2
                        sItemDescription.Description3 = objItemDescription.Description3
                        sItemDescription.Description4 = objItemDescription.Description4
                        sItemDescription.Description5 = objItemDescription.Description5
                        sItemDescription.Description6 = objItemDescription.Description6
                        sItemDescription.Description7 = objItemDescription.Description7
                        sItemDescription.Description8 = objItemDescription.Description8
                        sItemDescription.Description9 = objItemDescription.Description9
                        sItemDescription.Description10 = objItemDescription.Description10
                        sItemDescription.Description11 = objItemDescription.Description11
                        sItemDescription.CompleteIndicator = objItemDescription.CompleteIndicator
                        sItemDescription.TaskID = objItemDescription.TaskID
                        sItemDescription.TimeStamp = objItemDescription.TimeStamp
                        ' The write index equals the number of entries already copied. With three
                        ' entries it takes 0, 1 and 2, matching the ReDim bounds.
                        msItem.ItemDescriptions(intRecordCount) = sItemDescription
                        ' Clearing the local leaves the stored element intact. A structure was
                        ' copied on assignment, and a class instance is still referenced by the
                        ' array.
                        sItemDescription = Nothing
                        intRecordCount = intRecordCount + 1
                    Next
                    sItemDescription = Nothing

                    ' Without Preserve, ReDim drops the array left by the last load, so markings
                    ' removed from the collection are not sent.
                    ReDim msItem.ItemMarksAndNumbers(mobjItemMarksAndNumbers.Count - 1)
                    intRecordCount = 0
                    ' Uses the same index pattern as descriptions: one array slot per collection
                    ' entry, in enumeration order.
                    For Each objItemMarksAndNumbers In mobjItemMarksAndNumbers
                        sItemMarksAndNumbers = New QuareVel.Shared.Structures.structItemMarksAndNumbers
                        sItemMarksAndNumbers.JobNumber = objItemMarksAndNumbers.JobNumber
                        sItemMarksAndNumbers.CRNumber = objItemMarksAndNumbers.CRNumber
                        sItemMarksAndNumbers.UserID = objItemMarksAndNumbers.UserID
                        sItemMarksAndNumbers.ItemNumber = objItemMarksAndNumbers.ItemNumber
                        sItemMarksAndNumbers.SequenceNumber = objItemMarksAndNumbers.SequenceNumber
                        sItemMarksAndNumbers.MarksAndNumbers = objItemMarksAndNumbers.MarksAndNumbers
                        sItemMarksAndNumbers.CompleteIndicator = objItemMarksAndNumbers.CompleteIndicator
                        sItemMarksAndNumbers.TaskID = objItemMarksAndNumbers.TaskID
                        sItemMarksAndNumbers.TimeStamp = objItemMarksAndNumbers.TimeStamp
                        msItem.ItemMarksAndNumbers(intRecordCount) = sItemMarksAndNumbers
                        sItemMarksAndNumbers = Nothing
                        intRecordCount = intRecordCount + 1
                    Next
                    sItemMarksAndNumbers = Nothing

                    ' The products array is rebuilt from scratch, so products removed since the
                    ' load are not sent.
                    ReDim msItem.ItemCASCProducts(mobjItemCASCProducts.Count - 1)
                    intRecordCount = 0
                    ' Each product is fully assembled, additionals included, before it is stored
                    ' in the array.
                    For Each objItemCASCProduct In mobjItemCASCProducts
                        sItemCASCProduct = New QuareVel.Shared.Structures.structItemCASCProduct
                        sItemCASCProduct.JobNumber = objItemCASCProduct.JobNumber
                        sItemCASCProduct.CRNumber = objItemCASCProduct.CRNumber
                        sItemCASCProduct.UserID = objItemCASCProduct.UserID
                        sItemCASCProduct.ItemNumber = objItemCASCProduct.ItemNumber
                        sItemCASCProduct.SequenceNumber = objItemCASCProduct.SequenceNumber
                        sItemCASCProduct.CASCProductCode = objItemCASCProduct.CASCProductCode
                        sItemCASCProduct.CASCProductQuantity = objItemCASCProduct.CASCProductQuantity
                        sItemCASCProduct.CASCProductUOM = objItemCASCProduct.CASCProductUOM
                        sItemCASCProduct.CompleteIndicator = objItemCASCProduct.CompleteIndicator
                        sItemCASCProduct.TaskID = objItemCASCProduct.TaskID
                        sItemCASCProduct.TimeStamp = objItemCASCProduct.TimeStamp

                        ' The inner index restarts at zero for every product, because each
                        ' product's additionals array is separate.
                        intAdditionalCount = 0
                        ' Each product carries its own nested array of additionals, sized by the
                        ' same Count - 1 rule. ItemCASCProductAdditionals must not be Nothing on
                        ' any product, since Count is read from it.
                        ReDim sItemCASCProduct.ItemCASCProductAdditionals(objItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                        ' Additionals are written in the order the product's collection enumerates
                        ' them.
                        For Each objItemCASCProductAdditional In objItemCASCProduct.ItemCASCProductAdditionals
                            sItemCASCProductAdditional = New QuareVel.Shared.Structures.structItemCASCProductAdditional
                            sItemCASCProductAdditional.JobNumber = objItemCASCProductAdditional.JobNumber
                            sItemCASCProductAdditional.CRNumber = objItemCASCProductAdditional.CRNumber
                            sItemCASCProductAdditional.UserID = objItemCASCProductAdditional.UserID
                            sItemCASCProductAdditional.ItemNumber = objItemCASCProductAdditional.ItemNumber
                            sItemCASCProductAdditional.SequenceNumber = objItemCASCProductAdditional.SequenceNumber
                            sItemCASCProductAdditional.CASCProductCode = objItemCASCProductAdditional.CASCProductCode
                            sItemCASCProductAdditional.AdditionalSequenceNumber = objItemCASCProductAdditional.AdditionalSequenceNumber
                            sItemCASCProductAdditional.CASCCodeOne = objItemCASCProductAdditional.CASCCodeOne
                            sItemCASCProductAdditional.CASCCodeTwo = objItemCASCProductAdditional.CASCCodeTwo
                            sItemCASCProductAdditional.CASCCodeThree = objItemCASCProductAdditional.CASCCodeThree
                            sItemCASCProductAdditional.EndUseDescription1 = objItemCASCProductAdditional.EndUseDescription1
                            sItemCASCProductAdditional.EndUseDescription2 = objItemCASCProductAdditional.EndUseDescription2
                            sItemCASCProductAdditional.EndUseDescription3 = objItemCASCProductAdditional.EndUseDescription3
                            sItemCASCProductAdditional.CompleteIndicator = objItemCASCProductAdditional.CompleteIndicator
                            sItemCASCProductAdditional.TaskID = objItemCASCProductAdditional.TaskID
                            sItemCASCProductAdditional.TimeStamp = objItemCASCProductAdditional.TimeStamp

                            ' The nested array belongs to this product's structure, so indices
                            ' start again at 0 for the next product.
                            sItemCASCProduct.ItemCASCProductAdditionals(intAdditionalCount) = sItemCASCProductAdditional
                            sItemCASCProductAdditional = Nothing
                            intAdditionalCount = intAdditionalCount + 1
                        Next
                        ' The product is stored only after its nested array is complete, so the
                        ' array element carries every additional.
                        msItem.ItemCASCProducts(intRecordCount) = sItemCASCProduct
                        sItemCASCProduct = Nothing
                        intRecordCount = intRecordCount + 1
                    Next
                    sItemCASCProduct = Nothing


                    ' The certificate is a single record, so it is copied field by field with no
                    ' array sizing.
                    msItem.ItemCertificate.JobNumber = mobjItemCertificate.JobNumber
                    ' Unlike Update, Save sends the certificate's own key fields from the
                    ' certificate object, not from the item's key fields.
                    msItem.ItemCertificate.CRNumber = mobjItemCertificate.CRNumber
                    msItem.ItemCertificate.UserID = mobjItemCertificate.UserID
                    msItem.ItemCertificate.ItemNumber = mobjItemCertificate.ItemNumber
                    msItem.ItemCertificate.ItemCertificateQuantity = mobjItemCertificate.ItemCertificateQuantity
                    msItem.ItemCertificate.ItemCertificateUOM = mobjItemCertificate.ItemCertificateUOM
                    msItem.ItemCertificate.ItemValue = mobjItemCertificate.ItemValue
                    msItem.ItemCertificate.CIFFOBAmount = mobjItemCertificate.CIFFOBAmount
                    msItem.ItemCertificate.ManufacturingCostDate = mobjItemCertificate.ManufacturingCostDate
                    msItem.ItemCertificate.TextileCategoryCode = mobjItemCertificate.TextileCategoryCode
                    msItem.ItemCertificate.TextileQuotaQuantity = mobjItemCertificate.TextileQuotaQuantity
                    msItem.ItemCertificate.TextileQuotaUOM = mobjItemCertificate.TextileQuotaUOM
                    msItem.ItemCertificate.ItemInvoiceNumber = mobjItemCertificate.ItemInvoiceNumber
                    msItem.ItemCertificate.ItemInvoiceDate = mobjItemCertificate.ItemInvoiceDate
                    msItem.ItemCertificate.OriginCriterion1 = mobjItemCertificate.OriginCriterion1
                    msItem.ItemCertificate.OriginCriterion2 = mobjItemCertificate.OriginCriterion2
                    msItem.ItemCertificate.OriginCriterion3 = mobjItemCertificate.OriginCriterion3
                    msItem.ItemCertificate.CertificateHSCode = mobjItemCertificate.CertificateHSCode
                    msItem.ItemCertificate.ContentPercent = mobjItemCertificate.ContentPercent

                    ' Certificate completion, task and time values travel inside the certificate
                    ' block, apart from the item-level ones below.
                    msItem.ItemCertificate.CompleteIndicator = mobjItemCertificate.CompleteIndicator
                    msItem.ItemCertificate.TaskID = mobjItemCertificate.TaskID
                    msItem.ItemCertificate.TimeStamp = mobjItemCertificate.TimeStamp

                    ' The item-level flags and stamp are sent as held. Save does not refresh
                    ' TimeStamp.
                    msItem.CompleteIndicator = mbolCompleteIndicator
                    msItem.TaskID = mstrTaskID
                    msItem.TimeStamp = mdteTimeStamp
                    ' The remaining item-level fields are written last. Like the rest of msItem,
                    ' they then become the state that Rollback restores.
                    msItem.ItemCertficateCDSIndicator = mbolItemCertficateCDSIndicator

                    ' A new data object is created for each write, matching LoadRecord and Delete.
                    objData = New QuareVel.DC.ItemDC
                    ' If the data layer throws, the Saved event is not raised and mblnDirty stays
                    ' True, so the item still counts as unsaved.
                    objData.Save(msItem)
                    ' Drops the local reference only. The data object is not kept for a later
                    ' call.
                    objData = Nothing
                    ' The event is raised before mblnDirty is cleared, so handlers still see the
                    ' item as dirty.
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                    ' Once cleared, a second Save with no further tracked change writes nothing
                    ' and raises nothing.
                    mblnDirty = False
                End If
            End If
        Catch exc As Exception
            ' Rethrows the original exception. mblnDirty has not been cleared at this point, so
            ' the same edits can be saved again.
            Throw exc
        End Try
    End Sub

    ''' <summary>
    ''' This writes the edited item through ItemDC.Update under the same broken-rule and dirty
    ''' guards as Save. It raises Modified instead of Saved.
    ''' </summary>
    Public Sub Update()

        ' Update declares its locals before the Try, unlike Save. This changes nothing about when
        ' the guarded write runs.
        Dim objData As QuareVel.Shared.Interfaces.IItem
        Dim intOldSequenceNumber As Integer
        Dim strJobNumber As String, strUserID As String, strCRNumber As String
        Dim sItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct
        Dim sItemDescription As QuareVel.Shared.Structures.structItemDescription
        Dim sItemMarksAndNumbers As QuareVel.Shared.Structures.structItemMarksAndNumbers
        Dim intRecordCount As Integer
        Dim intAdditionalCount As Integer
        Dim objItemDescription As ItemDescription
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers
        Dim objItemCASCProduct As ItemCASCProduct
        Dim sItemCASCProductAdditional As QuareVel.Shared.Structures.structItemCASCProductAdditional
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional

        Try
            ' This is the same broken-rule gate as in Save. On a New()-built item it stays closed
            ' until the JobNumber rule no longer counts.
            If mobjRules.Count = 0 Then
                ' If the item is not dirty, Update returns silently, exactly like Save.
                If mblnDirty Then

                    strUserID = mstrUserID
                    strCRNumber = mstrCRNumber
                    strJobNumber = mstrUserID
                    intOldSequenceNumber = mintSequenceNumber

                    ' The key fields are not copied into msItem here. The current key goes to
                    ' ItemDC.Update as separate arguments, and msItem keeps the key from the last
                    ' load or Save.
                    msItem.HSCode = mstrHSCode
                    ' The same untrimmed copies as in Save, starting from HSCode because the key
                    ' fields are skipped.
                    msItem.ShortCode = mstrShortCode
                    msItem.HSType = mstrHSTYpe
                    msItem.DutyRateType = mstrDutyRateType
                    msItem.DutiableIndicator = mbolDutiableIndicator
                    msItem.ControlledIndicator = mbolControlledIndicator
                    msItem.ItemQuantity = mdblItemQuantity
                    msItem.ItemUOM = mstrItemUOM
                    msItem.TotalDutiableQuantity = mdblTotalDutiableQuantity
                    msItem.TotalDutiableUOM = mstrTotalDutiableUOM
                    msItem.DutiableQuantity = mdblDutiableQuantity
                    msItem.DutiableUOM = mstrDutiableUOM
                    msItem.AlcoholPercentQuantity = mdblAlcoholPercentQuantity
                    msItem.AlcoholPercentUOM = mstrAlcoholPercentUOM
                    msItem.CountryOrigin = mstrCountryOrigin
                    msItem.CIFFOBAmount = mdblCIFFOBAmount
                    msItem.LastSellingPriceAmount = mdblLastSellingPriceAmount
                    msItem.UnitPriceAmount = mdblUnitPriceAmount
                    msItem.UnitPriceCurrencyCode = mstrUnitPriceCurrencyCode
                    msItem.UnitPriceExchangeRate = mdblUnitPriceExchangeRate
                    msItem.OptionalItemChargeAmount = mdblOptionalItemChargeAmount
                    msItem.OptionalItemChargeCurrencyCode = mstrOptionalItemChargeCurrencyCode
                    msItem.OptionalItemChargeExchangeRate = mdblOptionalItemChargeExchangeRate
                    msItem.BrandName = mstrBrandName
                    msItem.ModelDescription = mstrModelDescription
                    msItem.DangerousGoodsIndicator = mstrDangerousGoodsIndicator
                    msItem.OuterPackQuantity = mintOuterPackQuantity
                    msItem.OuterPackUOM = mstrOuterPackUOM
                    msItem.InPackQuantity = mintInPackQuantity
                    msItem.InPackUOM = mstrInPackUOM
                    msItem.InnerPackQuantity = mintInnerPackQuantity
                    msItem.InnerPackUOM = mstrInnerPackUOM
                    msItem.InmostPackQuantity = mintInmostPackQuantity
                    msItem.InmostPackUOM = mstrInmostPackUOM
                    msItem.CurrentLotNumber = mstrCurrentLotNumber
                    msItem.PreviousLotNumber = mstrPreviousLotNumber
                    msItem.Marking = mstrMarking
                    msItem.InMAWBOUCROBLNumber = mstrInMAWBOUCROBLNumber
                    msItem.OutMAWBOUCROBLNumber = mstrOutMAWBOUCROBLNumber
                    msItem.InHAWBHUCRHBLNumber = mstrInHAWBHUCRHBLNumber
                    msItem.OutHAWBHUCRHBLNumber = mstrOutHAWBHUCRHBLNumber
                    msItem.ItemInvoiceNumber = mstrItemInvoiceNumber
                    msItem.EngineCapacityValue = mdblEngineCapacityValue
                    msItem.EngineCapacityCode = mstrEngineCapacityCode
                    msItem.VehicleType = mstrVehicleType
                    msItem.VehicleRegistrationNumber = mstrVehicleRegistrationNumber
                    msItem.OriginalRegistrationDate = mdteOriginalRegistrationDate
                    msItem.PreferentialCode = mstrPreferentialCode
                    msItem.GoodsServicesTaxPercent = mintGoodsServicesTaxPercent
                    msItem.GoodsServicesTaxAmount = mdblGoodsServicesTaxAmount
                    msItem.ExciseDutyRateValue = mdblExciseDutyRateValue
                    msItem.ExciseDutyRateUOM = mstrExciseDutyRateUOM
                    msItem.ExciseDutyRateAmount = mdblExciseDutyRateAmount
                    msItem.CustomsDutyRateValue = mdblCustomsDutyRateValue
                    msItem.CustomsDutyRateUOM = mstrCustomsDutyRateUOM
                    msItem.CustomsDutyRateAmount = mdblCustomsDutyRateAmount
                    msItem.OtherTaxRateValue = mdblOtherTaxRateValue
                    msItem.OtherTaxRateUOM = mstrOtherTaxRateUOM
                    msItem.OtherTaxAmount = mdblOtherTaxAmount
                    msItem.GoodsServicesTaxRefundAmount = mdblGoodsServicesTaxRefundAmount
                    msItem.ExciseDutyRefundAmount = mdblExciseDutyRefundAmount
                    msItem.CustomsDutyRefundAmount = mdblCustomsDutyRefundAmount
                    msItem.OtherTaxRefundAmount = mdblOtherTaxRefundAmount

                    ' These arrays are sized as in Save: Count - 1, which gives a zero-length
                    ' array for an empty collection.
                    ReDim msItem.ItemDescriptions(mobjItemDescriptions.Count - 1)
                    intRecordCount = 0
                    ' Descriptions are written in enumeration order, with intRecordCount as the
                    ' array index, as in Save.
                    For Each objItemDescription In mobjItemDescriptions
                        sItemDescription = New QuareVel.Shared.Structures.structItemDescription
                        sItemDescription.JobNumber = objItemDescription.JobNumber
                        sItemDescription.CRNumber = objItemDescription.CRNumber
                        sItemDescription.UserID = objItemDescription.UserID
                        sItemDescription.ItemNumber = objItemDescription.ItemNumber
                        sItemDescription.DescriptionType = objItemDescription.DescriptionType
                        sItemDescription.SequenceNumber = objItemDescription.SequenceNumber
                        sItemDescription.Description1 = objItemDescription.Description1
                        sItemDescription.Description2 = objItemDescription.Description2
                        sItemDescription.Description3 = objItemDescription.Description3
                        sItemDescription.Description4 = objItemDescription.Description4
                        sItemDescription.Description5 = objItemDescription.Description5
                        sItemDescription.Description6 = objItemDescription.Description6
                        sItemDescription.Description7 = objItemDescription.Description7
                        sItemDescription.Description8 = objItemDescription.Description8
                        sItemDescription.Description9 = objItemDescription.Description9
                        sItemDescription.Description10 = objItemDescription.Description10
                        sItemDescription.Description11 = objItemDescription.Description11
                        sItemDescription.CompleteIndicator = objItemDescription.CompleteIndicator
                        sItemDescription.TaskID = objItemDescription.TaskID
                        sItemDescription.TimeStamp = objItemDescription.TimeStamp
                        msItem.ItemDescriptions(intRecordCount) = sItemDescription
                        sItemDescription = Nothing
                        intRecordCount = intRecordCount + 1
                    Next
                    sItemDescription = Nothing

                    ' ReDim without Preserve discards the previous markings array, so only current
                    ' entries are sent.
                    ReDim msItem.ItemMarksAndNumbers(mobjItemMarksAndNumbers.Count - 1)
                    intRecordCount = 0
                    For Each objItemMarksAndNumbers In mobjItemMarksAndNumbers
                        sItemMarksAndNumbers = New QuareVel.Shared.Structures.structItemMarksAndNumbers
                        sItemMarksAndNumbers.JobNumber = objItemMarksAndNumbers.JobNumber
                        sItemMarksAndNumbers.CRNumber = objItemMarksAndNumbers.CRNumber
                        sItemMarksAndNumbers.UserID = objItemMarksAndNumbers.UserID
                        sItemMarksAndNumbers.ItemNumber = objItemMarksAndNumbers.ItemNumber
                        sItemMarksAndNumbers.SequenceNumber = objItemMarksAndNumbers.SequenceNumber
                        sItemMarksAndNumbers.MarksAndNumbers = objItemMarksAndNumbers.MarksAndNumbers
                        sItemMarksAndNumbers.CompleteIndicator = objItemMarksAndNumbers.CompleteIndicator
                        sItemMarksAndNumbers.TaskID = objItemMarksAndNumbers.TaskID
                        sItemMarksAndNumbers.TimeStamp = objItemMarksAndNumbers.TimeStamp
                        msItem.ItemMarksAndNumbers(intRecordCount) = sItemMarksAndNumbers
                        sItemMarksAndNumbers = Nothing
                        intRecordCount = intRecordCount + 1
                    Next
                    sItemMarksAndNumbers = Nothing

                    ' The products array is rebuilt from the collection, exactly as in Save.
                    ReDim msItem.ItemCASCProducts(mobjItemCASCProducts.Count - 1)
                    intRecordCount = 0
                    For Each objItemCASCProduct In mobjItemCASCProducts
                        sItemCASCProduct = New QuareVel.Shared.Structures.structItemCASCProduct
                        sItemCASCProduct.JobNumber = objItemCASCProduct.JobNumber
                        sItemCASCProduct.CRNumber = objItemCASCProduct.CRNumber
                        sItemCASCProduct.UserID = objItemCASCProduct.UserID
                        sItemCASCProduct.ItemNumber = objItemCASCProduct.ItemNumber
                        sItemCASCProduct.SequenceNumber = objItemCASCProduct.SequenceNumber
                        sItemCASCProduct.CASCProductCode = objItemCASCProduct.CASCProductCode
                        sItemCASCProduct.CASCProductQuantity = objItemCASCProduct.CASCProductQuantity
                        sItemCASCProduct.CASCProductUOM = objItemCASCProduct.CASCProductUOM
                        sItemCASCProduct.CompleteIndicator = objItemCASCProduct.CompleteIndicator
                        sItemCASCProduct.TaskID = objItemCASCProduct.TaskID
                        sItemCASCProduct.TimeStamp = objItemCASCProduct.TimeStamp

                        ' This inner index restarts for each product, because each product has its
                        ' own additionals array.
                        intAdditionalCount = 0
                        ' As in Save, every product must carry a non-Nothing
                        ' ItemCASCProductAdditionals collection.
                        ReDim sItemCASCProduct.ItemCASCProductAdditionals(objItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                        ' Additionals are copied into the product's structure before the product
                        ' is stored in msItem.
                        For Each objItemCASCProductAdditional In objItemCASCProduct.ItemCASCProductAdditionals
                            sItemCASCProductAdditional = New QuareVel.Shared.Structures.structItemCASCProductAdditional
                            sItemCASCProductAdditional.JobNumber = objItemCASCProductAdditional.JobNumber
                            sItemCASCProductAdditional.CRNumber = objItemCASCProductAdditional.CRNumber
                            sItemCASCProductAdditional.UserID = objItemCASCProductAdditional.UserID
                            sItemCASCProductAdditional.ItemNumber = objItemCASCProductAdditional.ItemNumber
                            sItemCASCProductAdditional.SequenceNumber = objItemCASCProductAdditional.SequenceNumber
                            sItemCASCProductAdditional.CASCProductCode = objItemCASCProductAdditional.CASCProductCode
                            sItemCASCProductAdditional.AdditionalSequenceNumber = objItemCASCProductAdditional.AdditionalSequenceNumber
                            sItemCASCProductAdditional.CASCCodeOne = objItemCASCProductAdditional.CASCCodeOne
                            sItemCASCProductAdditional.CASCCodeTwo = objItemCASCProductAdditional.CASCCodeTwo
                            sItemCASCProductAdditional.CASCCodeThree = objItemCASCProductAdditional.CASCCodeThree
                            sItemCASCProductAdditional.EndUseDescription1 = objItemCASCProductAdditional.EndUseDescription1
                            sItemCASCProductAdditional.EndUseDescription2 = objItemCASCProductAdditional.EndUseDescription2
                            sItemCASCProductAdditional.EndUseDescription3 = objItemCASCProductAdditional.EndUseDescription3
                            sItemCASCProductAdditional.CompleteIndicator = objItemCASCProductAdditional.CompleteIndicator
                            sItemCASCProductAdditional.TaskID = objItemCASCProductAdditional.TaskID
                            sItemCASCProductAdditional.TimeStamp = objItemCASCProductAdditional.TimeStamp

                            sItemCASCProduct.ItemCASCProductAdditionals(intAdditionalCount) = sItemCASCProductAdditional
                            sItemCASCProductAdditional = Nothing
                            intAdditionalCount = intAdditionalCount + 1
                        Next
                        msItem.ItemCASCProducts(intRecordCount) = sItemCASCProduct
                        sItemCASCProduct = Nothing
                        intRecordCount = intRecordCount + 1
                    Next
                    sItemCASCProduct = Nothing


                    ' The certificate block is identical to Save's, including the certificate's
                    ' key fields. The certificate's key in msItem is refreshed even though the
                    ' item's own key is not.
                    msItem.ItemCertificate.JobNumber = mobjItemCertificate.JobNumber
                    msItem.ItemCertificate.CRNumber = mobjItemCertificate.CRNumber
                    msItem.ItemCertificate.UserID = mobjItemCertificate.UserID
                    msItem.ItemCertificate.ItemNumber = mobjItemCertificate.ItemNumber
                    msItem.ItemCertificate.ItemCertificateQuantity = mobjItemCertificate.ItemCertificateQuantity
                    msItem.ItemCertificate.ItemCertificateUOM = mobjItemCertificate.ItemCertificateUOM
                    msItem.ItemCertificate.ItemValue = mobjItemCertificate.ItemValue
                    msItem.ItemCertificate.CIFFOBAmount = mobjItemCertificate.CIFFOBAmount
                    msItem.ItemCertificate.ManufacturingCostDate = mobjItemCertificate.ManufacturingCostDate
                    msItem.ItemCertificate.TextileCategoryCode = mobjItemCertificate.TextileCategoryCode
                    msItem.ItemCertificate.TextileQuotaQuantity = mobjItemCertificate.TextileQuotaQuantity
                    msItem.ItemCertificate.TextileQuotaUOM = mobjItemCertificate.TextileQuotaUOM
                    msItem.ItemCertificate.ItemInvoiceNumber = mobjItemCertificate.ItemInvoiceNumber
                    msItem.ItemCertificate.ItemInvoiceDate = mobjItemCertificate.ItemInvoiceDate
                    msItem.ItemCertificate.OriginCriterion1 = mobjItemCertificate.OriginCriterion1
                    msItem.ItemCertificate.OriginCriterion2 = mobjItemCertificate.OriginCriterion2
                    msItem.ItemCertificate.OriginCriterion3 = mobjItemCertificate.OriginCriterion3
                    msItem.ItemCertificate.CertificateHSCode = mobjItemCertificate.CertificateHSCode
                    msItem.ItemCertificate.ContentPercent = mobjItemCertificate.ContentPercent

                    msItem.ItemCertificate.CompleteIndicator = mobjItemCertificate.CompleteIndicator
                    msItem.ItemCertificate.TaskID = mobjItemCertificate.TaskID
                    msItem.ItemCertificate.TimeStamp = mobjItemCertificate.TimeStamp

                    ' The item-level flags and stamp are sent as held, and TimeStamp is not
                    ' refreshed here either.
                    msItem.CompleteIndicator = mbolCompleteIndicator
                    msItem.TaskID = mstrTaskID
                    msItem.TimeStamp = mdteTimeStamp
                    msItem.ItemCertficateCDSIndicator = mbolItemCertficateCDSIndicator

                    ' A new data object is created for each call, as in Save.
                    objData = New QuareVel.DC.ItemDC
                    ' The key is passed in the same order that LoadRecord and Delete use: job
                    ' number, CR number, user ID, sequence number. The key travels beside the
                    ' structure, not inside it.
                    objData.Update(msItem, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
                    ' Drops the local reference only. Nothing is closed here.
                    objData = Nothing
                    ' As in Save, the event is raised while mblnDirty is still True, and it is
                    ' skipped if ItemDC.Update throws.
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
                    ' Clearing the flag ends the dirty state that the write just persisted. A
                    ' repeated Update with no new tracked change does nothing.
                    mblnDirty = False
                End If
            End If
        Catch exc As Exception
            ' Rethrows with mblnDirty still True, so the edits remain pending for another Update
            ' or Save.
            Throw exc
        End Try
    End Sub
End Class
