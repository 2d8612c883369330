' Keeps one harmonised system code record in step with the data component along two parallel
' paths: LoadRecord, LoadRecordByHSCode, Save and Update use msHarmoniseSystemCode, while the
' CusCom methods use msHarmoniseSystemCodeTemp. A load first stores the returned struct in its
' field. A private loader then copies it into the backing variables and rebuilds both link
' collections from the struct's arrays. Property setters store a value and call Validate unless
' Loading is set. Save and Update go the other way, and only when mobjRules is empty and mblnDirty
' is set: they copy the variables and collections into the struct, call the data component, raise
' Changed and clear dirty. The lookup key, the short code or the HS code, has to be set before the
' matching load, Delete or CountHSCode call.
Imports TradEConnectShared.Interfaces
Imports Business.Rules.Base.Attributes

''' <summary>
''' Holds one harmonised system code record with its CASC product links and licence links. Field
''' values live in private variables. Two transfer structs carry them to and from the data
''' component, and each data access creates a new HarmoniseSystemCodeDC for that call.
''' </summary>
Public Class HarmoniseSystemCode
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
    ''' <summary>
    ''' Holds the state from the last LoadRecord or LoadRecordByHSCode, overwritten by Save and
    ''' Update. Rollback reloads from it.
    ''' </summary>
    Private msHarmoniseSystemCode As TradEConnectShared.Structures.structHarmoniseSystemCode
    ''' <summary>
    ''' Used only by LoadRecordCusCom, SaveCusCom and UpdateCusCom. Unlike the struct above, it
    ''' carries OperationCode.
    ''' </summary>
    Private msHarmoniseSystemCodeTemp As TradEConnectShared.Structures.structHarmoniseSystemCodeTemp

    'Private variable declaration
    Private mstrInhouseShortCode As String = ""
    ''' <summary>
    ''' Starts as "" like the other string fields, and the loaders overwrite it with whatever the
    ''' struct holds. It is the key that LoadRecordByHSCode and CountHSCode send, so it must hold
    ''' the code to look up before either is called.
    ''' </summary>
    Private mstrHSCode As String = ""
    ''' <summary>
    ''' The trimmed compare in the SITCCode setter calls Trim on this stored value, so the field
    ''' must not be Nothing. The "" default meets that on a new object, but the loaders copy struct
    ''' values in without any check.
    ''' </summary>
    Private mstrSITCCode As String = ""
    Private mstrDescription1 As String = ""
    Private mstrDescription2 As String = ""
    Private mstrDescription3 As String = ""
    Private mstrDescription4 As String = ""
    Private mstrDescription5 As String = ""
    Private mstrDescription6 As String = ""
    Private mstrDescription7 As String = ""
    Private mstrDescription8 As String = ""
    Private mstrDescription9 As String = ""
    Private mstrDescription10 As String = ""
    Private mstrDescription11 As String = ""
    Private mstrHSUOM As String = ""
    Private mstrHSType As String = ""
    Private mbolSixDigitAHTNIndicator As Boolean = False
    Private mstrBrand As String = ""
    Private mstrModel As String = ""
    Private mbolControlledIndicator As Boolean = False
    Private mbolImportIndicator As Boolean = False
    Private mstrImportCADescription As String = ""
    Private mbolExportIndicator As Boolean = False
    Private mstrExportCADescription As String = ""
    Private mbolTranshipmentIndicator As Boolean = False
    Private mstrTranshipmentCADescription As String = ""
    Private mstrDutyRateDescription As String = ""
    Private mstrDutyRateUOM As String = ""
    Private mstrDutyRateType As String = ""
    ''' <summary>
    ''' The five rates start at 0 and are copied unchanged to and from the struct field of the same
    ''' name. Nothing in this class rounds them or converts them.
    ''' </summary>
    Private mdblDutyRate1Full As Double = 0
    Private mdblDutyRate2Excise As Double = 0
    Private mdblDutyRate3 As Double = 0
    Private mdblOtherTaxRate As Double = 0
    Private mdblPreferentialRate As Double = 0
    Private mbolPOImportIndicator As Boolean = False
    Private mbolPOExportIndicator As Boolean = False
    Private mbolPOBothIndicator As Boolean = False
    Private mstrPODescription As String = ""
    Private mstrReleaseNumber As String = ""
    ''' <summary>
    ''' A time-only literal with no date part equals Date.MinValue, so an unset date compares
    ''' equal to Date.MinValue rather than being Nothing.
    ''' </summary>
    Private mdteReleaseDate As Date = #12:00:00 AM#
    ''' <summary>
    ''' The previous release number and date are separate fields. Nothing in this class moves the
    ''' current release values into them; each one is copied only as loaded or as set.
    ''' </summary>
    Private mstrPreviousReleaseNumber As String = ""
    Private mdtePreviousReleaseDate As Date = #12:00:00 AM#
    Private mstrReferenceID As String = ""
    ''' <summary>
    ''' EffectiveDate and ExpiryDate start at the same default as the two release dates. On a new
    ''' object all four dates therefore compare equal until they are set or loaded.
    ''' </summary>
    Private mdteEffectiveDate As Date = #12:00:00 AM#
    Private mdteExpiryDate As Date = #12:00:00 AM#
    Private mstrOperationCode As String = ""
    ''' <summary>
    ''' Created by the first two constructors or on first load, and replaceable through the
    ''' properties below.
    ''' </summary>
    Private mobjCASCProductLinkHSs As CASCProductLinkHSs
    ''' <summary>
    ''' Save and Update turn each licence link into a struct with three fields: InhouseShortCode,
    ''' License and Remarks. The loaders rebuild the links from those same three fields.
    ''' </summary>
    Private mobjLicenseLinkHSs As LicenseLinkHSs

    'Properties 
    <DisplayName("Inhouse Short Code"), NotEmpty(), NotNull()> _
    Public Property InhouseShortCode() As String
        Get
            Return mstrInhouseShortCode
        End Get
        Set(ByVal Value As String)
            ' This setter stores and validates even when the value is unchanged. The same
            ' holds for HSCode, SixDigitAHTNIndicator, the Controlled, Import, Export and
            ' Transhipment indicators, and the two link collection setters.
            mstrInhouseShortCode = Value
            ' Validation runs only while Loading is false, so bulk fills do not report rule
            ' errors one field at a time.
            If Not Loading Then
                ' This is the only Validate call in the class for InhouseShortCode, the rule that
                ' the parameterless constructor starts out broken. The constructors and loaders
                ' write mstrInhouseShortCode directly, so only assignments through this property
                ' reach it, such as the one in DuplicateRecord.
                Validate("InhouseShortCode")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes declare HS codes of 8 to 10 characters, so a code such as 12345678 sits at
    ''' the lower bound.
    ''' </summary>
    <NotNull(), DisplayName("HS Code"), NotEmpty(), MaxLength(10), MinLength(8)> _
    Public Property HSCode() As String
        Get
            Return mstrHSCode
        End Get
        Set(ByVal Value As String)
            mstrHSCode = Value
            If Not Loading Then
                ' In every setter here the string passed to Validate matches the property's own
                ' name. Renaming a property means changing that literal too.
                Validate("HSCode")
            End If
        End Set
    End Property

    <DisplayName("SITC Code"), MaxLength(7)> _
    Public Property SITCCode() As String
        Get
            Return mstrSITCCode
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before the compare but the new value is not. Stored
            ' "AB  " and new "AB" count as equal, so the padded value is kept and no
            ' validation runs. New "AB " against stored "AB" counts as a change. VB string
            ' comparison treats Nothing as "", so assigning Nothing over "" is also ignored.
            If mstrSITCCode.Trim <> Value Then
                mstrSITCCode = Value
                If Not Loading Then
                    Validate("SITCCode")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 1"), MaxLength(50)> _
    Public Property Description1() As String
        Get
            Return mstrDescription1
        End Get
        Set(ByVal Value As String)
            ' Same trimmed compare as SITCCode. It repeats in Description2 to Description11,
            ' HSUOM, HSType and PODescription.
            If mstrDescription1.Trim <> Value Then
                mstrDescription1 = Value
                If Not Loading Then
                    Validate("Description1")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 2"), MaxLength(50)> _
    Public Property Description2() As String
        Get
            Return mstrDescription2
        End Get
        Set(ByVal Value As String)
            If mstrDescription2.Trim <> Value Then
                mstrDescription2 = Value
                If Not Loading Then
                    Validate("Description2")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 3"), MaxLength(50)> _
    Public Property Description3() As String
        Get
            Return mstrDescription3
        End Get
        Set(ByVal Value As String)
            If mstrDescription3.Trim <> Value Then
                mstrDescription3 = Value
                If Not Loading Then
                    Validate("Description3")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 4"), MaxLength(50)> _
    Public Property Description4() As String
        Get
            Return mstrDescription4
        End Get
        Set(ByVal Value As String)
            If mstrDescription4.Trim <> Value Then
                mstrDescription4 = Value
                If Not Loading Then
                    Validate("Description4")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 5"), MaxLength(50)> _
    Public Property Description5() As String
        Get
            Return mstrDescription5
        End Get
        Set(ByVal Value As String)
            If mstrDescription5.Trim <> Value Then
                mstrDescription5 = Value
                If Not Loading Then
                    Validate("Description5")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 6"), MaxLength(50)> _
    Public Property Description6() As String
        Get
            Return mstrDescription6
        End Get
        Set(ByVal Value As String)
            If mstrDescription6.Trim <> Value Then
                mstrDescription6 = Value
                If Not Loading Then
                    Validate("Description6")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 7"), MaxLength(50)> _
    Public Property Description7() As String
        Get
            Return mstrDescription7
        End Get
        Set(ByVal Value As String)
            If mstrDescription7.Trim <> Value Then
                mstrDescription7 = Value
                If Not Loading Then
                    Validate("Description7")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 8"), MaxLength(50)> _
    Public Property Description8() As String
        Get
            Return mstrDescription8
        End Get
        Set(ByVal Value As String)
            If mstrDescription8.Trim <> Value Then
                mstrDescription8 = Value
                If Not Loading Then
                    Validate("Description8")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 9"), MaxLength(50)> _
    Public Property Description9() As String
        Get
            Return mstrDescription9
        End Get
        Set(ByVal Value As String)
            If mstrDescription9.Trim <> Value Then
                mstrDescription9 = Value
                If Not Loading Then
                    Validate("Description9")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 10"), MaxLength(50)> _
    Public Property Description10() As String
        Get
            Return mstrDescription10
        End Get
        Set(ByVal Value As String)
            If mstrDescription10.Trim <> Value Then
                mstrDescription10 = Value
                If Not Loading Then
                    Validate("Description10")
                End If
            End If
        End Set
    End Property

    <DisplayName("Description 11"), MaxLength(50)> _
    Public Property Description11() As String
        Get
            Return mstrDescription11
        End Get
        Set(ByVal Value As String)
            If mstrDescription11.Trim <> Value Then
                mstrDescription11 = Value
                If Not Loading Then
                    Validate("Description11")
                End If
            End If
        End Set
    End Property

    <DisplayName("HS UOM"), MaxLength(3)> _
    Public Property HSUOM() As String
        Get
            Return mstrHSUOM
        End Get
        Set(ByVal Value As String)
            If mstrHSUOM.Trim <> Value Then
                mstrHSUOM = Value
                If Not Loading Then
                    Validate("HSUOM")
                End If
            End If
        End Set
    End Property

    <DisplayName("HS Type"), MaxLength(1)> _
    Public Property HSType() As String
        Get
            Return mstrHSType
        End Get
        Set(ByVal Value As String)
            If mstrHSType.Trim <> Value Then
                mstrHSType = Value
                If Not Loading Then
                    Validate("HSType")
                End If
            End If
        End Set
    End Property

    <DisplayName("6-Digit AHTN Indicator")> _
    Public Property SixDigitAHTNIndicator() As Boolean
        Get
            Return mbolSixDigitAHTNIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolSixDigitAHTNIndicator = Value
            If Not Loading Then
                Validate("SixDigitAHTNIndicator")
            End If
        End Set
    End Property

    <DisplayName("Brand"), MaxLength(35)> _
    Public Property Brand() As String
        Get
            Return mstrBrand
        End Get
        Set(ByVal Value As String)
            ' Brand and Model compare untrimmed, as do the CA descriptions, the duty rate
            ' strings, the release, reference and operation fields. Only an exact difference
            ' counts as a change there.
            If mstrBrand <> Value Then
                mstrBrand = Value
                If Not Loading Then
                    Validate("Brand")
                End If
            End If
        End Set
    End Property

    <DisplayName("Model"), MaxLength(35)> _
    Public Property Model() As String
        Get
            Return mstrModel
        End Get
        Set(ByVal Value As String)
            If mstrModel <> Value Then
                mstrModel = Value
                If Not Loading Then
                    Validate("Model")
                End If
            End If
        End Set
    End Property

    <DisplayName("Controlled Indicator")> _
    Public Property ControlledIndicator() As Boolean
        Get
            Return mbolControlledIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolControlledIndicator = Value
            If Not Loading Then
                Validate("ControlledIndicator")
            End If
        End Set
    End Property

    <DisplayName("Import Indicator")> _
    Public Property ImportIndicator() As Boolean
        Get
            Return mbolImportIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolImportIndicator = Value
            If Not Loading Then
                Validate("ImportIndicator")
            End If
        End Set
    End Property

    <DisplayName("ImportCADescription"), MaxLength(1024)> _
    Public Property ImportCADescription() As String
        Get
            Return mstrImportCADescription
        End Get
        Set(ByVal Value As String)
            If mstrImportCADescription <> Value Then
                mstrImportCADescription = Value
                If Not Loading Then
                    Validate("ImportCADescription")
                End If
            End If
        End Set
    End Property

    <DisplayName("Export Indicator")> _
    Public Property ExportIndicator() As Boolean
        Get
            Return mbolExportIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolExportIndicator = Value
            If Not Loading Then
                Validate("ExportIndicator")
            End If
        End Set
    End Property


    <DisplayName("ExportCADescription"), MaxLength(1024)> _
    Public Property ExportCADescription() As String
        Get
            Return mstrExportCADescription
        End Get
        Set(ByVal Value As String)
            If mstrExportCADescription <> Value Then
                mstrExportCADescription = Value
                If Not Loading Then
                    Validate("ExportCADescription")
                End If
            End If
        End Set
    End Property

    <DisplayName("Transhipment Indicator")> _
    Public Property TranshipmentIndicator() As Boolean
        Get
            Return mbolTranshipmentIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolTranshipmentIndicator = Value
            If Not Loading Then
                Validate("TranshipmentIndicator")
            End If
        End Set
    End Property

    <MaxLength(1024), DisplayName("TranshipmentCADescription")> _
    Public Property TranshipmentCADescription() As String
        Get
            Return mstrTranshipmentCADescription
        End Get
        Set(ByVal Value As String)
            If mstrTranshipmentCADescription <> Value Then
                mstrTranshipmentCADescription = Value
                If Not Loading Then
                    Validate("TranshipmentCADescription")
                End If
            End If
        End Set
    End Property

    <DisplayName("Duty Rate Description"), MaxLength(35)> _
    Public Property DutyRateDescription() As String
        Get
            Return mstrDutyRateDescription
        End Get
        Set(ByVal Value As String)
            If mstrDutyRateDescription <> Value Then
                mstrDutyRateDescription = Value
                If Not Loading Then
                    Validate("DutyRateDescription")
                End If
            End If
        End Set
    End Property

    <DisplayName("Duty Rate UOM"), MaxLength(3)> _
    Public Property DutyRateUOM() As String
        Get
            Return mstrDutyRateUOM
        End Get
        Set(ByVal Value As String)
            If mstrDutyRateUOM <> Value Then
                mstrDutyRateUOM = Value
                If Not Loading Then
                    Validate("DutyRateUOM")
                End If
            End If
        End Set
    End Property

    <DisplayName("Duty Rate Type"), MaxLength(1)> _
    Public Property DutyRateType() As String
        Get
            Return mstrDutyRateType
        End Get
        Set(ByVal Value As String)
            If mstrDutyRateType <> Value Then
                mstrDutyRateType = Value
                If Not Loading Then
                    Validate("DutyRateType")
                End If
            End If
        End Set
    End Property

    <DisplayName("Duty Rate 1/Full Rate"), MaxLength(10)> _
    Public Property DutyRate1Full() As Double
        Get
            Return mdblDutyRate1Full
        End Get
        Set(ByVal Value As Double)
            ' Rates compare as exact Double values. A stored 0.1 + 0.2 against a new 0.3
            ' counts as a change and triggers validation.
            If mdblDutyRate1Full <> Value Then
                mdblDutyRate1Full = Value
                If Not Loading Then
                    Validate("DutyRate1Full")
                End If
            End If
        End Set
    End Property

    <DisplayName("Duty Rate 2/Excise Rate"), MaxLength(10)> _
    Public Property DutyRate2Excise() As Double
        Get
            Return mdblDutyRate2Excise
        End Get
        Set(ByVal Value As Double)
            If mdblDutyRate2Excise <> Value Then
                mdblDutyRate2Excise = Value
                If Not Loading Then
                    Validate("DutyRate2Excise")
                End If
            End If
        End Set
    End Property

    <DisplayName("Duty Rate 3"), MaxLength(10)> _
    Public Property DutyRate3() As Double
        Get
            Return mdblDutyRate3
        End Get
        Set(ByVal Value As Double)
            If mdblDutyRate3 <> Value Then
                mdblDutyRate3 = Value
                If Not Loading Then
                    Validate("DutyRate3")
                End If
            End If
        End Set
    End Property

    <DisplayName("Other Tax Rate"), MaxLength(10)> _
    Public Property OtherTaxRate() As Double
        Get
            Return mdblOtherTaxRate
        End Get
        Set(ByVal Value As Double)
            If mdblOtherTaxRate <> Value Then
                mdblOtherTaxRate = Value
                If Not Loading Then
                    Validate("OtherTaxRate")
                End If
            End If
        End Set
    End Property

    <DisplayName("Preferential Rate"), MaxLength(10)> _
    Public Property PreferentialRate() As Double
        Get
            Return mdblPreferentialRate
        End Get
        Set(ByVal Value As Double)
            If mdblPreferentialRate <> Value Then
                mdblPreferentialRate = Value
                If Not Loading Then
                    Validate("PreferentialRate")
                End If
            End If
        End Set
    End Property

    <DisplayName("PO Import Indicator")> _
    Public Property POImportIndicator() As Boolean
        Get
            Return mbolPOImportIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike the other Boolean indicators, the three PO indicators validate only on an
            ' actual change.
            If mbolPOImportIndicator <> Value Then
                mbolPOImportIndicator = Value
                If Not Loading Then
                    Validate("POImportIndicator")
                End If
            End If
        End Set
    End Property

    <DisplayName("PO Export Indicator")> _
    Public Property POExportIndicator() As Boolean
        Get
            Return mbolPOExportIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolPOExportIndicator <> Value Then
                mbolPOExportIndicator = Value
                If Not Loading Then
                    Validate("POExportIndicator")
                End If
            End If
        End Set
    End Property

    <DisplayName("PO Both Indicator")> _
    Public Property POBothIndicator() As Boolean
        Get
            Return mbolPOBothIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolPOBothIndicator <> Value Then
                mbolPOBothIndicator = Value
                If Not Loading Then
                    Validate("POBothIndicator")
                End If
            End If
        End Set
    End Property

    <DisplayName("PO Description"), MaxLength(500)> _
    Public Property PODescription() As String
        Get
            Return mstrPODescription
        End Get
        Set(ByVal Value As String)
            If mstrPODescription.Trim <> Value Then
                mstrPODescription = Value
                If Not Loading Then
                    Validate("PODescription")
                End If
            End If
        End Set
    End Property

    <MaxLength(5), DisplayName("ReleaseNumber")> _
    Public Property ReleaseNumber() As String
        Get
            Return mstrReleaseNumber
        End Get
        Set(ByVal Value As String)
            If mstrReleaseNumber <> Value Then
                mstrReleaseNumber = Value
                If Not Loading Then
                    Validate("ReleaseNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("ReleaseDate")> _
    Public Property ReleaseDate() As Date
        Get
            Return mdteReleaseDate
        End Get
        Set(ByVal Value As Date)
            ' Dates compare including the time part, so two values on the same day an hour
            ' apart count as a change.
            If mdteReleaseDate <> Value Then
                mdteReleaseDate = Value
                If Not Loading Then
                    Validate("ReleaseDate")
                End If
            End If
        End Set
    End Property

    <MaxLength(5), DisplayName("PreviousReleaseNumber")> _
    Public Property PreviousReleaseNumber() As String
        Get
            Return mstrPreviousReleaseNumber
        End Get
        Set(ByVal Value As String)
            If mstrPreviousReleaseNumber <> Value Then
                mstrPreviousReleaseNumber = Value
                If Not Loading Then
                    Validate("PreviousReleaseNumber")
                End If
            End If
        End Set
    End Property

    <DisplayName("PreviousReleaseDate")> _
    Public Property PreviousReleaseDate() As Date
        Get
            Return mdtePreviousReleaseDate
        End Get
        Set(ByVal Value As Date)
            If mdtePreviousReleaseDate <> Value Then
                mdtePreviousReleaseDate = Value
                If Not Loading Then
                    Validate("PreviousReleaseDate")
                End If
            End If
        End Set
    End Property

    <MaxLength(35), DisplayName("ReferenceID")> _
    Public Property ReferenceID() As String
        Get
            Return mstrReferenceID
        End Get
        Set(ByVal Value As String)
            If mstrReferenceID <> Value Then
                mstrReferenceID = Value
                If Not Loading Then
                    Validate("ReferenceID")
                End If
            End If
        End Set
    End Property

    <DisplayName("EffectiveDate")> _
    Public Property EffectiveDate() As Date
        Get
            Return mdteEffectiveDate
        End Get
        Set(ByVal Value As Date)
            If mdteEffectiveDate <> Value Then
                mdteEffectiveDate = Value
                If Not Loading Then
                    Validate("EffectiveDate")
                End If
            End If
        End Set
    End Property

    <DisplayName("ExpiryDate")> _
    Public Property ExpiryDate() As Date
        Get
            Return mdteExpiryDate
        End Get
        Set(ByVal Value As Date)
            If mdteExpiryDate <> Value Then
                mdteExpiryDate = Value
                If Not Loading Then
                    Validate("ExpiryDate")
                End If
            End If
        End Set
    End Property

    <MaxLength(3), DisplayName("OperationCode")> _
    Public Property OperationCode() As String
        Get
            Return mstrOperationCode
        End Get
        Set(ByVal Value As String)
            If mstrOperationCode <> Value Then
                mstrOperationCode = Value
                If Not Loading Then
                    Validate("OperationCode")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing is accepted here. Save and SaveCusCom then skip these links, but Update and
    ''' UpdateCusCom need a collection.
    ''' </summary>
    <DisplayName("CASC Product Link HS")> _
    Public Property CASCProductLinkHSs() As CASCProductLinkHSs
        Get
            Return mobjCASCProductLinkHSs
        End Get
        Set(ByVal Value As CASCProductLinkHSs)
            mobjCASCProductLinkHSs = Value
            If Not Loading Then
                Validate("CASCProductLinkHSs")
            End If
        End Set
    End Property
    <DisplayName("License Link HS")> _
    Public Property LicenseLinkHSs() As LicenseLinkHSs
        Get
            Return mobjLicenseLinkHSs
        End Get
        Set(ByVal Value As LicenseLinkHSs)
            mobjLicenseLinkHSs = Value
            If Not Loading Then
                Validate("LicenseLinkHSs")
            End If
        End Set
    End Property

    Sub New()
        mobjRules = New BrokenRules()
        ' Marks the short code rule as broken from the start. Save, SaveCusCom, Update and
        ' UpdateCusCom run only while mobjRules.Count is zero.
        mobjRules.BrokenRule("InhouseShortCode", True)
        ' Both collections exist from the start on this path, so Update and UpdateCusCom can read
        ' their Count without a load first. The flag passed is False here and True in the
        ' one-argument constructor.
        mobjCASCProductLinkHSs = New CASCProductLinkHSs(False)
        mobjLicenseLinkHSs = New LicenseLinkHSs(False)
    End Sub

    ''' <summary>
    ''' Sets the key that LoadRecord, LoadRecordCusCom and Delete read. No rule is marked broken
    ''' here, and both collections are created with True.
    ''' </summary>
    Sub New(ByVal strInhouseShortCode As String)
        mobjRules = New BrokenRules()
        ' The key goes to the field, not the property, so Validate does not run for it. This
        ' constructor records nothing in mobjRules, whatever string is passed, an empty one
        ' included.
        mstrInhouseShortCode = strInhouseShortCode
        mobjCASCProductLinkHSs = New CASCProductLinkHSs(True)
        mobjLicenseLinkHSs = New LicenseLinkHSs(True)
    End Sub

    ''' <summary>
    ''' Leaves both link collections as Nothing and does not read bolWithNew. The private
    ''' loaders create the collections with False on first load. Save skips them while they are
    ''' Nothing, but Update needs them set.
    ''' </summary>
    Sub New(ByVal strInhouseShortCode As String, ByVal bolWithNew As Boolean)
        mobjRules = New BrokenRules()
        ' The key is written straight to the field, as in the one-argument constructor, so no
        ' Validate call runs for it.
        mstrInhouseShortCode = strInhouseShortCode
    End Sub

    ''' <summary>
    ''' Fills from msHarmoniseSystemCodeTemp, the struct returned by LoadRecordCusCom. Fields go
    ''' straight to the backing variables, so no setter change check or validation runs, except
    ''' for OperationCode below.
    ''' </summary>
    Private Sub LoadObject1()
        Dim intIdx As Integer
        Dim objCASCProductLinkHS As CASCProductLinkHS
        Dim objLicenseLinkHS As LicenseLinkHS

        ' If any copy or child setter throws, the catch passes the exception on. Variables
        ' assigned before the failure keep their new values and nothing is undone, so the object
        ' can be left partly loaded.
        Try
            ' msHarmoniseSystemCodeTemp must already hold the loaded struct, which is why
            ' LoadRecordCusCom assigns it before calling here.
            mstrInhouseShortCode = msHarmoniseSystemCodeTemp.InhouseShortCode
            mstrHSCode = msHarmoniseSystemCodeTemp.HSCode
            ' Apart from OperationCode at the end, these are plain field assignments that read
            ' only the struct. Their order has no effect on the result.
            mstrSITCCode = msHarmoniseSystemCodeTemp.SITCCode
            mstrDescription1 = msHarmoniseSystemCodeTemp.Description1
            mstrDescription2 = msHarmoniseSystemCodeTemp.Description2
            mstrDescription3 = msHarmoniseSystemCodeTemp.Description3
            mstrDescription4 = msHarmoniseSystemCodeTemp.Description4
            mstrDescription5 = msHarmoniseSystemCodeTemp.Description5
            mstrDescription6 = msHarmoniseSystemCodeTemp.Description6
            mstrDescription7 = msHarmoniseSystemCodeTemp.Description7
            mstrDescription8 = msHarmoniseSystemCodeTemp.Description8
            mstrDescription9 = msHarmoniseSystemCodeTemp.Description9
            mstrDescription10 = msHarmoniseSystemCodeTemp.Description10
            mstrDescription11 = msHarmoniseSystemCodeTemp.Description11
            mstrHSUOM = msHarmoniseSystemCodeTemp.HSUOM
            mstrHSType = msHarmoniseSystemCodeTemp.HSType
            mbolSixDigitAHTNIndicator = msHarmoniseSystemCodeTemp.SixDigitAHTNIndicator
            mstrBrand = msHarmoniseSystemCodeTemp.Brand
            mstrModel = msHarmoniseSystemCodeTemp.Model
            mbolControlledIndicator = msHarmoniseSystemCodeTemp.ControlledIndicator
            mbolImportIndicator = msHarmoniseSystemCodeTemp.ImportIndicator
            mbolExportIndicator = msHarmoniseSystemCodeTemp.ExportIndicator
            mbolTranshipmentIndicator = msHarmoniseSystemCodeTemp.TranshipmentIndicator
            mstrDutyRateDescription = msHarmoniseSystemCodeTemp.DutyRateDescription
            mstrDutyRateUOM = msHarmoniseSystemCodeTemp.DutyRateUOM
            mstrDutyRateType = msHarmoniseSystemCodeTemp.DutyRateType
            mdblDutyRate1Full = msHarmoniseSystemCodeTemp.DutyRate1Full
            mdblDutyRate2Excise = msHarmoniseSystemCodeTemp.DutyRate2Excise
            mdblDutyRate3 = msHarmoniseSystemCodeTemp.DutyRate3
            mdblOtherTaxRate = msHarmoniseSystemCodeTemp.OtherTaxRate
            mdblPreferentialRate = msHarmoniseSystemCodeTemp.PreferentialRate
            mbolPOImportIndicator = msHarmoniseSystemCodeTemp.POImportIndicator
            mbolPOExportIndicator = msHarmoniseSystemCodeTemp.POExportIndicator
            mbolPOBothIndicator = msHarmoniseSystemCodeTemp.POBothIndicator
            mstrPODescription = msHarmoniseSystemCodeTemp.PODescription
            mstrImportCADescription = msHarmoniseSystemCodeTemp.ImportCADescription
            mstrExportCADescription = msHarmoniseSystemCodeTemp.ExportCADescription
            mstrTranshipmentCADescription = msHarmoniseSystemCodeTemp.TranshipmentCADescription
            mstrReleaseNumber = msHarmoniseSystemCodeTemp.ReleaseNumber
            mdteReleaseDate = msHarmoniseSystemCodeTemp.ReleaseDate
            mstrPreviousReleaseNumber = msHarmoniseSystemCodeTemp.PreviousReleaseNumber
            mdtePreviousReleaseDate = msHarmoniseSystemCodeTemp.PreviousReleaseDate
            mstrReferenceID = msHarmoniseSystemCodeTemp.ReferenceID
            mstrReleaseNumber = msHarmoniseSystemCodeTemp.ReleaseNumber
            mdteReleaseDate = msHarmoniseSystemCodeTemp.ReleaseDate
            mstrPreviousReleaseNumber = msHarmoniseSystemCodeTemp.PreviousReleaseNumber
            mdtePreviousReleaseDate = msHarmoniseSystemCodeTemp.PreviousReleaseDate
            mstrReferenceID = msHarmoniseSystemCodeTemp.ReferenceID
            mdteEffectiveDate = msHarmoniseSystemCodeTemp.EffectiveDate
            mdteExpiryDate = msHarmoniseSystemCodeTemp.ExpiryDate
            ' This line goes through the property, so the change check runs and, unless
            ' Loading is set, so does validation. LoadObject does not set OperationCode at
            ' all, so after LoadRecord it keeps its previous value.
            OperationCode = msHarmoniseSystemCodeTemp.OperationCode


            ' The existing collection is cleared and refilled rather than replaced, so
            ' anything holding the reference sees the reloaded links. A new collection is made
            ' only when the field is Nothing.
            If Not mobjCASCProductLinkHSs Is Nothing Then
                mobjCASCProductLinkHSs.Clear()
            Else
                mobjCASCProductLinkHSs = New CASCProductLinkHSs(False)
            End If
            ' A Nothing array from the data component leaves the collection empty instead of
            ' failing.
            If Not msHarmoniseSystemCodeTemp.CASCProductLinkHS Is Nothing Then
                ' The loop bound is Length - 1. An array of 3 links gives indexes 0 to 2. An empty
                ' array gives 0 To -1, which runs no iterations and leaves the cleared collection
                ' empty.
                For intIdx = 0 To msHarmoniseSystemCodeTemp.CASCProductLinkHS.Length - 1

                    ' A new child is built for each element, so the collection never holds objects
                    ' from before the load. A reference a caller kept to an old child is no longer
                    ' in the collection after Clear.
                    objCASCProductLinkHS = New CASCProductLinkHS()
                    ' Loading is set on each child before its fields are copied and cleared
                    ' afterwards, so the child's own setters do not validate during the copy.
                    objCASCProductLinkHS.Loading = True
                    ' Each child takes its short code from its own struct element, not from the
                    ' parent. The loader does not reconcile the two, so a link can carry a
                    ' different short code from mstrInhouseShortCode. In this class only
                    ' DuplicateRecord sets every child to one value.
                    objCASCProductLinkHS.InhouseShortCode = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).InhouseShortCode
                    objCASCProductLinkHS.CASCProductCode = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).CASCProductCode
                    objCASCProductLinkHS.CASCProductQuantity = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).CASCProductQuantity
                    objCASCProductLinkHS.CASCProductUOM = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).CASCProductUOM
                    objCASCProductLinkHS.Description1 = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).Description1
                    objCASCProductLinkHS.ImportIndicator = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ImportIndicator
                    objCASCProductLinkHS.ExportIndicator = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ExportIndicator
                    objCASCProductLinkHS.TranshipmentIndicator = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).TranshipmentIndicator
                    ' The struct names these ImportControlDepartement,
                    ' ExportControlDepartement and TranshipmentControlDepartement, and the CD
                    ' descriptions likewise, while the child uses IM, EX and TP prefixes.
                    ' Save, SaveCusCom, Update and UpdateCusCom map them back the same way, so
                    ' a rename has to change every copy.
                    objCASCProductLinkHS.IMControlDepartement = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ImportControlDepartement
                    objCASCProductLinkHS.EXControlDepartement = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ExportControlDepartement
                    objCASCProductLinkHS.TPControlDepartement = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).TranshipmentControlDepartement
                    objCASCProductLinkHS.IMCDDescription = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ImportCDDescription
                    objCASCProductLinkHS.EXCDDescription = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ExportCDDescription
                    objCASCProductLinkHS.TPCDDescription = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).TranshipmentCDDescription
                    objCASCProductLinkHS.ReleaseNumber = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ReleaseNumber
                    objCASCProductLinkHS.ReleaseDate = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ReleaseDate
                    objCASCProductLinkHS.PreviousReleaseNumber = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).PreviousReleaseNumber
                    objCASCProductLinkHS.PreviousReleaseDate = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).PreviousReleaseDate
                    objCASCProductLinkHS.ReferenceID = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ReferenceID
                    objCASCProductLinkHS.EffectiveDate = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).EffectiveDate
                    objCASCProductLinkHS.ExpiryDate = msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx).ExpiryDate

                    ' Loading is reset before Add, so the child is back in normal mode when it
                    ' enters the collection. Any later assignment through its setters goes down
                    ' the non-loading path.
                    objCASCProductLinkHS.Loading = False


                    ' Add appends in array order, so the collection order matches the struct's
                    ' array. Save and Update later write the links back in that same enumeration
                    ' order.
                    mobjCASCProductLinkHSs.Add(objCASCProductLinkHS)
                    objCASCProductLinkHS = Nothing
                Next
            End If


            objCASCProductLinkHS = Nothing
            ' The licence collection follows the same reuse-or-create rule as the CASC collection
            ' above. The two are decided independently, so one can be Nothing beforehand while the
            ' other exists.
            If Not mobjLicenseLinkHSs Is Nothing Then
                mobjLicenseLinkHSs.Clear()
            Else
                'load without new        
                mobjLicenseLinkHSs = New LicenseLinkHSs(False)
            End If
            ' The licence array is checked for Nothing on its own. A struct with CASC links but no
            ' licence array still loads, and the licence collection is left empty.
            If Not (msHarmoniseSystemCodeTemp.LicenseLinkHS Is Nothing) Then
                For intIdx = 0 To msHarmoniseSystemCodeTemp.LicenseLinkHS.Length - 1
                    objLicenseLinkHS = New LicenseLinkHS()
                    objLicenseLinkHS.Loading = True

                    objLicenseLinkHS.InhouseShortCode = msHarmoniseSystemCodeTemp.LicenseLinkHS(intIdx).InhouseShortCode
                    objLicenseLinkHS.License = msHarmoniseSystemCodeTemp.LicenseLinkHS(intIdx).License
                    objLicenseLinkHS.Remarks = msHarmoniseSystemCodeTemp.LicenseLinkHS(intIdx).Remarks

                    objLicenseLinkHS.Loading = False


                    mobjLicenseLinkHSs.Add(objLicenseLinkHS)
                    objLicenseLinkHS = Nothing
                Next
            End If

            objLicenseLinkHS = Nothing
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as LoadObject1, but from msHarmoniseSystemCode. This is the struct that
    ''' Rollback reloads. OperationCode is not set here.
    ''' </summary>
    Private Sub LoadObject()
        Dim intIdx As Integer
        Dim objCASCProductLinkHS As CASCProductLinkHS

        ' As in LoadObject1, a failure part way leaves the earlier fields assigned. This method
        ' never sets Loading on this object and never writes mobjRules or mblnDirty. A dirty flag
        ' that was set before a LoadRecord or Rollback therefore stays set.
        Try
            ' After an Update, this struct field still holds the short code from the last load or
            ' Save, because Update does not copy it. A Rollback at that point restores that older
            ' code, not the current one.
            mstrInhouseShortCode = msHarmoniseSystemCode.InhouseShortCode
            mstrHSCode = msHarmoniseSystemCode.HSCode
            mstrSITCCode = msHarmoniseSystemCode.SITCCode
            mstrDescription1 = msHarmoniseSystemCode.Description1
            mstrDescription2 = msHarmoniseSystemCode.Description2
            mstrDescription3 = msHarmoniseSystemCode.Description3
            mstrDescription4 = msHarmoniseSystemCode.Description4
            mstrDescription5 = msHarmoniseSystemCode.Description5
            mstrDescription6 = msHarmoniseSystemCode.Description6
            mstrDescription7 = msHarmoniseSystemCode.Description7
            mstrDescription8 = msHarmoniseSystemCode.Description8
            mstrDescription9 = msHarmoniseSystemCode.Description9
            mstrDescription10 = msHarmoniseSystemCode.Description10
            mstrDescription11 = msHarmoniseSystemCode.Description11
            mstrHSUOM = msHarmoniseSystemCode.HSUOM
            mstrHSType = msHarmoniseSystemCode.HSType
            mbolSixDigitAHTNIndicator = msHarmoniseSystemCode.SixDigitAHTNIndicator
            mstrBrand = msHarmoniseSystemCode.Brand
            mstrModel = msHarmoniseSystemCode.Model
            mbolControlledIndicator = msHarmoniseSystemCode.ControlledIndicator
            mbolImportIndicator = msHarmoniseSystemCode.ImportIndicator
            mbolExportIndicator = msHarmoniseSystemCode.ExportIndicator
            mbolTranshipmentIndicator = msHarmoniseSystemCode.TranshipmentIndicator
            mstrDutyRateDescription = msHarmoniseSystemCode.DutyRateDescription
            mstrDutyRateUOM = msHarmoniseSystemCode.DutyRateUOM
            mstrDutyRateType = msHarmoniseSystemCode.DutyRateType
            mdblDutyRate1Full = msHarmoniseSystemCode.DutyRate1Full
            mdblDutyRate2Excise = msHarmoniseSystemCode.DutyRate2Excise
            mdblDutyRate3 = msHarmoniseSystemCode.DutyRate3
            mdblOtherTaxRate = msHarmoniseSystemCode.OtherTaxRate
            mdblPreferentialRate = msHarmoniseSystemCode.PreferentialRate
            mbolPOImportIndicator = msHarmoniseSystemCode.POImportIndicator
            mbolPOExportIndicator = msHarmoniseSystemCode.POExportIndicator
            mbolPOBothIndicator = msHarmoniseSystemCode.POBothIndicator
            mstrPODescription = msHarmoniseSystemCode.PODescription
            mstrImportCADescription = msHarmoniseSystemCode.ImportCADescription
            mstrExportCADescription = msHarmoniseSystemCode.ExportCADescription
            mstrTranshipmentCADescription = msHarmoniseSystemCode.TranshipmentCADescription
            mstrReleaseNumber = msHarmoniseSystemCode.ReleaseNumber
            mdteReleaseDate = msHarmoniseSystemCode.ReleaseDate
            mstrPreviousReleaseNumber = msHarmoniseSystemCode.PreviousReleaseNumber
            mdtePreviousReleaseDate = msHarmoniseSystemCode.PreviousReleaseDate
            mstrReferenceID = msHarmoniseSystemCode.ReferenceID
            mstrReleaseNumber = msHarmoniseSystemCode.ReleaseNumber
            mdteReleaseDate = msHarmoniseSystemCode.ReleaseDate
            mstrPreviousReleaseNumber = msHarmoniseSystemCode.PreviousReleaseNumber
            mdtePreviousReleaseDate = msHarmoniseSystemCode.PreviousReleaseDate
            mstrReferenceID = msHarmoniseSystemCode.ReferenceID
            mdteEffectiveDate = msHarmoniseSystemCode.EffectiveDate
            mdteExpiryDate = msHarmoniseSystemCode.ExpiryDate

            If Not mobjCASCProductLinkHSs Is Nothing Then
                mobjCASCProductLinkHSs.Clear()
            Else
                mobjCASCProductLinkHSs = New CASCProductLinkHSs(False)
            End If
            ' After a Save or Update, the arrays were sized by ReDim to the collection counts, so
            ' this rebuilds exactly the links that were sent. After a load, the arrays hold
            ' whatever the data component returned.
            If Not msHarmoniseSystemCode.CASCProductLinkHS Is Nothing Then
                For intIdx = 0 To msHarmoniseSystemCode.CASCProductLinkHS.Length - 1

                    ' Rollback goes through this loop too, so every child is replaced by a new
                    ' object even when no value changed. Edits made directly on the old child
                    ' objects are not carried over.
                    objCASCProductLinkHS = New CASCProductLinkHS()
                    objCASCProductLinkHS.Loading = True
                    objCASCProductLinkHS.InhouseShortCode = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).InhouseShortCode
                    objCASCProductLinkHS.CASCProductCode = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).CASCProductCode
                    objCASCProductLinkHS.CASCProductQuantity = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).CASCProductQuantity
                    objCASCProductLinkHS.CASCProductUOM = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).CASCProductUOM
                    objCASCProductLinkHS.Description1 = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).Description1
                    objCASCProductLinkHS.ImportIndicator = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ImportIndicator
                    objCASCProductLinkHS.ExportIndicator = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExportIndicator
                    objCASCProductLinkHS.TranshipmentIndicator = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).TranshipmentIndicator
                    objCASCProductLinkHS.IMControlDepartement = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ImportControlDepartement
                    objCASCProductLinkHS.EXControlDepartement = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExportControlDepartement
                    objCASCProductLinkHS.TPControlDepartement = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).TranshipmentControlDepartement
                    objCASCProductLinkHS.IMCDDescription = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ImportCDDescription
                    objCASCProductLinkHS.EXCDDescription = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExportCDDescription
                    objCASCProductLinkHS.TPCDDescription = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).TranshipmentCDDescription
                    objCASCProductLinkHS.ReleaseNumber = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ReleaseNumber
                    objCASCProductLinkHS.ReleaseDate = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ReleaseDate
                    objCASCProductLinkHS.PreviousReleaseNumber = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).PreviousReleaseNumber
                    objCASCProductLinkHS.PreviousReleaseDate = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).PreviousReleaseDate
                    objCASCProductLinkHS.ReferenceID = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ReferenceID
                    objCASCProductLinkHS.EffectiveDate = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).EffectiveDate
                    objCASCProductLinkHS.ExpiryDate = msHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExpiryDate

                    objCASCProductLinkHS.Loading = False

                    mobjCASCProductLinkHSs.Add(objCASCProductLinkHS)
                    objCASCProductLinkHS = Nothing
                Next
            End If

            objCASCProductLinkHS = Nothing

            If Not mobjLicenseLinkHSs Is Nothing Then
                mobjLicenseLinkHSs.Clear()
            Else

                'load without new        
                mobjLicenseLinkHSs = New LicenseLinkHSs(False)

            End If
            Dim objLicenseLinkHS As LicenseLinkHS
            If Not (msHarmoniseSystemCode.LicenseLinkHS Is Nothing) Then
                For intIdx = 0 To msHarmoniseSystemCode.LicenseLinkHS.Length - 1
                    objLicenseLinkHS = New LicenseLinkHS()
                    objLicenseLinkHS.Loading = True

                    objLicenseLinkHS.InhouseShortCode = msHarmoniseSystemCode.LicenseLinkHS(intIdx).InhouseShortCode
                    objLicenseLinkHS.License = msHarmoniseSystemCode.LicenseLinkHS(intIdx).License
                    objLicenseLinkHS.Remarks = msHarmoniseSystemCode.LicenseLinkHS(intIdx).Remarks

                    objLicenseLinkHS.Loading = False

                    mobjLicenseLinkHSs.Add(objLicenseLinkHS)
                    objLicenseLinkHS = Nothing
                Next
            End If

            objLicenseLinkHS = Nothing
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Restores from msHarmoniseSystemCode, which is filled by LoadRecord or LoadRecordByHSCode
    ''' and overwritten by every Save or Update. After a Save, Rollback therefore gives the
    ''' saved values, not those from before the edit. OperationCode and the CusCom struct are
    ''' left as they are.
    ''' </summary>
    Public Sub Rollback()
        ' Before any load, Save or Update, msHarmoniseSystemCode holds only its default contents,
        ' and Rollback copies those over every field. Like the loader it calls, it leaves
        ' mblnDirty and mobjRules as they were.
        LoadObject()
    End Sub

    ''' <summary>
    ''' Windows Forms list controls show this text when no display member is set, so lists of
    ''' these objects show the short code.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' The field is returned as is. An object from the parameterless constructor therefore
        ' shows as an empty string until a key is set or loaded.
        Return mstrInhouseShortCode
    End Function

    'Methods
    Public Sub LoadRecord()
        ' Looks up by mstrInhouseShortCode, so the short code must be set first. The result
        ' replaces msHarmoniseSystemCode, which is what Rollback reloads.
        Try
            Dim IHarmoniseSystemCode As IHarmoniseSystemCode
            IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
            ' If LoadRecordByShCd throws, this assignment never happens. msHarmoniseSystemCode and
            ' every field keep their previous values, and LoadObject is not reached.
            msHarmoniseSystemCode = IHarmoniseSystemCode.LoadRecordByShCd(mstrInhouseShortCode)
            IHarmoniseSystemCode = Nothing

            ' LoadObject reads the field rather than a parameter, so it must run after the struct
            ' is replaced. Swapping these two lines would reload the previous record.
            LoadObject()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub LoadRecordCusCom()
        ' Uses the CusCom lookup and fills msHarmoniseSystemCodeTemp, which also carries
        ' OperationCode. Rollback does not read this struct.
        Try
            Dim IHarmoniseSystemCode As IHarmoniseSystemCode
            IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
            ' As with LoadRecord, a throw here leaves msHarmoniseSystemCodeTemp and the fields
            ' untouched. msHarmoniseSystemCode is not changed on either outcome.
            msHarmoniseSystemCodeTemp = IHarmoniseSystemCode.LoadRecordByShCdCusCom(mstrInhouseShortCode)
            IHarmoniseSystemCode = Nothing

            ' LoadObject1 reads msHarmoniseSystemCodeTemp, so it must follow the assignment above.
            LoadObject1()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Sub LoadRecordByHSCode()
        ' Looks up by mstrHSCode instead of the short code. The loaded record's short code
        ' then replaces mstrInhouseShortCode.
        Try
            Dim IHarmoniseSystemCode As IHarmoniseSystemCode
            IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()

            ' mstrHSCode is passed without a check. HSCode has to be set first, since the
            ' parameterless constructor leaves it as "".
            msHarmoniseSystemCode = IHarmoniseSystemCode.LoadRecordByHSCode(mstrHSCode)
            IHarmoniseSystemCode = Nothing

            ' The loaded struct becomes Rollback's base here too, exactly as after LoadRecord.
            LoadObject()
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Public Function CountHSCode() As Integer
        ' Counts by the current HS code only. No field of this object is changed.
        Try
            Dim IHarmoniseSystemCode As IHarmoniseSystemCode
            IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()

            ' Assigning to the function name sets the return value. If the call throws, the
            ' exception is passed on and nothing is returned.
            CountHSCode = IHarmoniseSystemCode.CountHSCode(mstrHSCode)
            IHarmoniseSystemCode = Nothing
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills from a struct passed in by the caller without storing it, so a later Rollback
    ''' still reverts to msHarmoniseSystemCode, not to this struct. Children are filled without
    ''' Loading set, so their setters validate as they go. A missing collection is created with
    ''' True rather than False.
    ''' </summary>
    Public Sub LoadObject(ByVal sHarmoniseSystemCode As TradEConnectShared.Structures.structHarmoniseSystemCode)
        Dim intIdx As Integer
        Dim objCASCProductLinkHS As CASCProductLinkHS
        Dim objLicenseLinkHS As LicenseLinkHS

        ' Fields are written directly, as in the private loaders, so no Validate call runs on this
        ' object and OperationCode keeps its value. A failure part way leaves the earlier fields
        ' assigned.
        Try
            mstrInhouseShortCode = sHarmoniseSystemCode.InhouseShortCode
            mstrHSCode = sHarmoniseSystemCode.HSCode
            mstrSITCCode = sHarmoniseSystemCode.SITCCode
            mstrDescription1 = sHarmoniseSystemCode.Description1
            mstrDescription2 = sHarmoniseSystemCode.Description2
            mstrDescription3 = sHarmoniseSystemCode.Description3
            mstrDescription4 = sHarmoniseSystemCode.Description4
            mstrDescription5 = sHarmoniseSystemCode.Description5
            mstrDescription6 = sHarmoniseSystemCode.Description6
            mstrDescription7 = sHarmoniseSystemCode.Description7
            mstrDescription8 = sHarmoniseSystemCode.Description8
            mstrDescription9 = sHarmoniseSystemCode.Description9
            mstrDescription10 = sHarmoniseSystemCode.Description10
            mstrDescription11 = sHarmoniseSystemCode.Description11
            mstrHSUOM = sHarmoniseSystemCode.HSUOM
            mstrHSType = sHarmoniseSystemCode.HSType
            mbolSixDigitAHTNIndicator = sHarmoniseSystemCode.SixDigitAHTNIndicator
            mstrBrand = sHarmoniseSystemCode.Brand
            mstrModel = sHarmoniseSystemCode.Model
            mbolControlledIndicator = sHarmoniseSystemCode.ControlledIndicator
            mbolImportIndicator = sHarmoniseSystemCode.ImportIndicator
            mbolExportIndicator = sHarmoniseSystemCode.ExportIndicator
            mbolTranshipmentIndicator = sHarmoniseSystemCode.TranshipmentIndicator
            mstrDutyRateDescription = sHarmoniseSystemCode.DutyRateDescription
            mstrDutyRateUOM = sHarmoniseSystemCode.DutyRateUOM
            mstrDutyRateType = sHarmoniseSystemCode.DutyRateType
            mdblDutyRate1Full = sHarmoniseSystemCode.DutyRate1Full
            mdblDutyRate2Excise = sHarmoniseSystemCode.DutyRate2Excise
            mdblDutyRate3 = sHarmoniseSystemCode.DutyRate3
            mdblOtherTaxRate = sHarmoniseSystemCode.OtherTaxRate
            mdblPreferentialRate = sHarmoniseSystemCode.PreferentialRate
            mbolPOImportIndicator = sHarmoniseSystemCode.POImportIndicator
            mbolPOExportIndicator = sHarmoniseSystemCode.POExportIndicator
            mbolPOBothIndicator = sHarmoniseSystemCode.POBothIndicator
            mstrPODescription = sHarmoniseSystemCode.PODescription
            mstrImportCADescription = sHarmoniseSystemCode.ImportCADescription
            mstrExportCADescription = sHarmoniseSystemCode.ExportCADescription
            mstrTranshipmentCADescription = sHarmoniseSystemCode.TranshipmentCADescription
            mstrReleaseNumber = sHarmoniseSystemCode.ReleaseNumber
            mdteReleaseDate = sHarmoniseSystemCode.ReleaseDate
            mstrPreviousReleaseNumber = sHarmoniseSystemCode.PreviousReleaseNumber
            mdtePreviousReleaseDate = sHarmoniseSystemCode.PreviousReleaseDate
            mstrReferenceID = sHarmoniseSystemCode.ReferenceID
            mstrReleaseNumber = sHarmoniseSystemCode.ReleaseNumber
            mdteReleaseDate = sHarmoniseSystemCode.ReleaseDate
            mstrPreviousReleaseNumber = sHarmoniseSystemCode.PreviousReleaseNumber
            mdtePreviousReleaseDate = sHarmoniseSystemCode.PreviousReleaseDate
            mstrReferenceID = sHarmoniseSystemCode.ReferenceID
            mdteEffectiveDate = sHarmoniseSystemCode.EffectiveDate
            mdteExpiryDate = sHarmoniseSystemCode.ExpiryDate

            ' The test is reversed from the private loaders but the effect is the same: the
            ' collection is reused when present and created only when Nothing.
            If mobjCASCProductLinkHSs Is Nothing Then
                mobjCASCProductLinkHSs = New CASCProductLinkHSs(True)
            Else
                mobjCASCProductLinkHSs.Clear()
            End If
            If Not sHarmoniseSystemCode.CASCProductLinkHS Is Nothing Then
                For intIdx = 0 To sHarmoniseSystemCode.CASCProductLinkHS.Length - 1

                    objCASCProductLinkHS = New CASCProductLinkHS()
                    objCASCProductLinkHS.InhouseShortCode = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).InhouseShortCode
                    objCASCProductLinkHS.CASCProductCode = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).CASCProductCode
                    objCASCProductLinkHS.CASCProductQuantity = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).CASCProductQuantity
                    objCASCProductLinkHS.CASCProductUOM = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).CASCProductUOM
                    objCASCProductLinkHS.Description1 = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).Description1
                    objCASCProductLinkHS.ImportIndicator = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ImportIndicator
                    objCASCProductLinkHS.ExportIndicator = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExportIndicator
                    objCASCProductLinkHS.TranshipmentIndicator = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).TranshipmentIndicator
                    objCASCProductLinkHS.IMControlDepartement = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ImportControlDepartement
                    objCASCProductLinkHS.EXControlDepartement = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExportControlDepartement
                    objCASCProductLinkHS.TPControlDepartement = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).TranshipmentControlDepartement
                    objCASCProductLinkHS.IMCDDescription = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ImportCDDescription
                    objCASCProductLinkHS.EXCDDescription = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExportCDDescription
                    objCASCProductLinkHS.TPCDDescription = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).TranshipmentCDDescription
                    objCASCProductLinkHS.ReleaseNumber = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ReleaseNumber
                    objCASCProductLinkHS.ReleaseDate = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ReleaseDate
                    objCASCProductLinkHS.PreviousReleaseNumber = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).PreviousReleaseNumber
                    objCASCProductLinkHS.PreviousReleaseDate = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).PreviousReleaseDate
                    objCASCProductLinkHS.ReferenceID = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ReferenceID
                    objCASCProductLinkHS.EffectiveDate = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).EffectiveDate
                    objCASCProductLinkHS.ExpiryDate = sHarmoniseSystemCode.CASCProductLinkHS(intIdx).ExpiryDate


                    mobjCASCProductLinkHSs.Add(objCASCProductLinkHS)
                    objCASCProductLinkHS = Nothing
                Next
            End If

            objCASCProductLinkHS = Nothing
            If mobjLicenseLinkHSs Is Nothing Then
                mobjLicenseLinkHSs = New LicenseLinkHSs(True)
            Else
                mobjLicenseLinkHSs.Clear()
            End If
            If Not sHarmoniseSystemCode.LicenseLinkHS Is Nothing Then
                For intIdx = 0 To sHarmoniseSystemCode.LicenseLinkHS.Length - 1

                    objLicenseLinkHS = New LicenseLinkHS()
                    objLicenseLinkHS.InhouseShortCode = sHarmoniseSystemCode.LicenseLinkHS(intIdx).InhouseShortCode
                    objLicenseLinkHS.License = sHarmoniseSystemCode.LicenseLinkHS(intIdx).License
                    objLicenseLinkHS.Remarks = sHarmoniseSystemCode.LicenseLinkHS(intIdx).Remarks
                    mobjLicenseLinkHSs.Add(objLicenseLinkHS)
                    objLicenseLinkHS = Nothing
                Next

            End If

            objLicenseLinkHS = Nothing

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' strHSCode is written to InhouseShortCode, not to HSCode, and the InhouseShortCode setter
    ''' validates it because Loading is not set.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strHSCode As String) As HarmoniseSystemCode
        ' This instance runs the parameterless constructor, with its broken short code rule and
        ' new collections, and is then replaced on the next line.
        DuplicateRecord = New HarmoniseSystemCode
        ' Assigning Me makes the result this same object, not a copy. The caller gets back the
        ' instance it called on, and every change below is made to this object's own fields and
        ' children.
        DuplicateRecord = Me
        With DuplicateRecord
            ' Because the result is Me, each collection is assigned to itself. The reference does
            ' not change, but the setter still runs Validate when Loading is false.
            .CASCProductLinkHSs = CASCProductLinkHSs
            .LicenseLinkHSs = LicenseLinkHSs
            If Not DuplicateRecord Is Nothing Then
                .InhouseShortCode = strHSCode
            End If
            ' Every CASC product link and licence link gets the same short code, so the links
            ' carry the record's short code when it is next saved.
            If Not .CASCProductLinkHSs Is Nothing Then
                For Each _ObjCASCProductLinkHS As CASCProductLinkHS In .CASCProductLinkHSs
                    ' The short code is set through each child's property on the existing objects,
                    ' so no link is added, removed or reordered.
                    _ObjCASCProductLinkHS.InhouseShortCode = strHSCode
                Next
            End If

            If Not .LicenseLinkHSs Is Nothing Then
                For Each _ObjLicenseLinkHS As LicenseLinkHS In .LicenseLinkHSs
                    ' Licence links are treated the same way. If the collection is Nothing, the
                    ' check above skips them.
                    _ObjLicenseLinkHS.InhouseShortCode = strHSCode
                Next
            End If


        End With
    End Function

    ''' <summary>
    ''' Deletes by the current short code only. No field is cleared, dirty is left as it is, and
    ''' no Changed event is raised.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim IHarmoniseSystemCode As IHarmoniseSystemCode
            IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
            ' Delete checks neither mobjRules nor mblnDirty, unlike Save and Update. It calls the
            ' data component even when the short code rule is still broken or nothing has changed.
            IHarmoniseSystemCode.Delete(mstrInhouseShortCode)
            IHarmoniseSystemCode = Nothing

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every field and both link collections into msHarmoniseSystemCode and sends it
    ''' with the short code as key. This struct has no OperationCode; SaveCusCom sends that.
    ''' </summary>
    Public Sub Save()
        Dim IHarmoniseSystemCode As IHarmoniseSystemCode
        Dim strInhouseShortCode As String
        Dim intIdx As Integer
        Dim sCASCProductLinkHS As TradEConnectShared.Structures.structCASCProductLinkHS
        Dim sLicenseLinkHS As TradEConnectShared.Structures.structLicenseLinkHS
        Dim objCASCProductLinkHS As CASCProductLinkHS
        Dim objLicenseLinkHS As LicenseLinkHS

        ' Nothing is written while any rule is broken or the record is unchanged. In that case
        ' no Changed event is raised and the caller gets no error.
        If mobjRules.Count = 0 Then
            Try
                ' Within this class mblnDirty is only read, and then cleared after a successful
                ' write. Save does nothing until the object has been marked dirty.
                If mblnDirty Then
                    strInhouseShortCode = mstrInhouseShortCode
                    ' The struct is overwritten field by field before the data component is
                    ' called. If that call throws, msHarmoniseSystemCode already holds the unsaved
                    ' values, and a Rollback reloads those rather than the last loaded record.
                    msHarmoniseSystemCode.InhouseShortCode = mstrInhouseShortCode
                    msHarmoniseSystemCode.HSCode = mstrHSCode
                    msHarmoniseSystemCode.SITCCode = mstrSITCCode
                    msHarmoniseSystemCode.Description1 = mstrDescription1
                    msHarmoniseSystemCode.Description2 = mstrDescription2
                    msHarmoniseSystemCode.Description3 = mstrDescription3
                    msHarmoniseSystemCode.Description4 = mstrDescription4
                    msHarmoniseSystemCode.Description5 = mstrDescription5
                    msHarmoniseSystemCode.Description6 = mstrDescription6
                    msHarmoniseSystemCode.Description7 = mstrDescription7
                    msHarmoniseSystemCode.Description8 = mstrDescription8
                    msHarmoniseSystemCode.Description9 = mstrDescription9
                    msHarmoniseSystemCode.Description10 = mstrDescription10
                    msHarmoniseSystemCode.Description11 = mstrDescription11
                    msHarmoniseSystemCode.HSUOM = mstrHSUOM
                    msHarmoniseSystemCode.HSType = mstrHSType
                    msHarmoniseSystemCode.SixDigitAHTNIndicator = mbolSixDigitAHTNIndicator
                    msHarmoniseSystemCode.Brand = mstrBrand
                    msHarmoniseSystemCode.Model = mstrModel
                    msHarmoniseSystemCode.ControlledIndicator = mbolControlledIndicator
                    msHarmoniseSystemCode.ImportIndicator = mbolImportIndicator
                    msHarmoniseSystemCode.ExportIndicator = mbolExportIndicator
                    msHarmoniseSystemCode.TranshipmentIndicator = mbolTranshipmentIndicator
                    msHarmoniseSystemCode.DutyRateDescription = mstrDutyRateDescription
                    msHarmoniseSystemCode.DutyRateUOM = mstrDutyRateUOM
                    msHarmoniseSystemCode.DutyRateType = mstrDutyRateType
                    msHarmoniseSystemCode.DutyRate1Full = mdblDutyRate1Full
                    msHarmoniseSystemCode.DutyRate2Excise = mdblDutyRate2Excise
                    msHarmoniseSystemCode.DutyRate3 = mdblDutyRate3
                    msHarmoniseSystemCode.OtherTaxRate = mdblOtherTaxRate
                    msHarmoniseSystemCode.PreferentialRate = mdblPreferentialRate
                    msHarmoniseSystemCode.POImportIndicator = mbolPOImportIndicator
                    msHarmoniseSystemCode.POExportIndicator = mbolPOExportIndicator
                    msHarmoniseSystemCode.POBothIndicator = mbolPOBothIndicator
                    msHarmoniseSystemCode.PODescription = mstrPODescription
                    msHarmoniseSystemCode.ImportCADescription = mstrImportCADescription
                    msHarmoniseSystemCode.ExportCADescription = mstrExportCADescription
                    msHarmoniseSystemCode.TranshipmentCADescription = mstrTranshipmentCADescription
                    msHarmoniseSystemCode.ReleaseNumber = mstrReleaseNumber
                    msHarmoniseSystemCode.ReleaseDate = mdteReleaseDate
                    msHarmoniseSystemCode.PreviousReleaseNumber = mstrPreviousReleaseNumber
                    msHarmoniseSystemCode.PreviousReleaseDate = mdtePreviousReleaseDate
                    msHarmoniseSystemCode.ReferenceID = mstrReferenceID
                    msHarmoniseSystemCode.EffectiveDate = mdteEffectiveDate
                    msHarmoniseSystemCode.ExpiryDate = mdteExpiryDate

                    ' A Nothing collection leaves the struct's existing array in place.
                    If Not mobjCASCProductLinkHSs Is Nothing Then
                        ' ReDim to Count - 1 sizes the array to the collection exactly. With 3
                        ' links the bounds are 0 to 2. An empty collection gives ReDim (-1), a
                        ' zero-length array, so the data component gets an empty list rather
                        ' than Nothing. Without Preserve the old array is dropped, so a link
                        ' removed from the collection is gone from the struct as well.
                        ReDim msHarmoniseSystemCode.CASCProductLinkHS(mobjCASCProductLinkHSs.Count - 1)
                        ' intIdx restarts at 0 and goes up by one for each child enumerated. It
                        ' stays within the bounds that ReDim just set as long as the collection
                        ' does not change during the loop.
                        intIdx = 0
                        ' Elements are written in the collection's enumeration order.
                        For Each objCASCProductLinkHS In mobjCASCProductLinkHSs
                            ' A fresh struct for each child means no field carries over from the
                            ' previous link into the next array element.
                            sCASCProductLinkHS = New TradEConnectShared.Structures.structCASCProductLinkHS
                            sCASCProductLinkHS.InhouseShortCode = objCASCProductLinkHS.InhouseShortCode
                            sCASCProductLinkHS.CASCProductCode = objCASCProductLinkHS.CASCProductCode
                            sCASCProductLinkHS.CASCProductQuantity = objCASCProductLinkHS.CASCProductQuantity
                            sCASCProductLinkHS.CASCProductUOM = objCASCProductLinkHS.CASCProductUOM
                            sCASCProductLinkHS.Description1 = objCASCProductLinkHS.Description1
                            sCASCProductLinkHS.ImportIndicator = objCASCProductLinkHS.ImportIndicator
                            sCASCProductLinkHS.ExportIndicator = objCASCProductLinkHS.ExportIndicator
                            sCASCProductLinkHS.TranshipmentIndicator = objCASCProductLinkHS.TranshipmentIndicator
                            sCASCProductLinkHS.ImportControlDepartement = objCASCProductLinkHS.IMControlDepartement
                            sCASCProductLinkHS.ExportControlDepartement = objCASCProductLinkHS.EXControlDepartement
                            sCASCProductLinkHS.TranshipmentControlDepartement = objCASCProductLinkHS.TPControlDepartement
                            sCASCProductLinkHS.ImportCDDescription = objCASCProductLinkHS.IMCDDescription
                            sCASCProductLinkHS.ExportCDDescription = objCASCProductLinkHS.EXCDDescription
                            sCASCProductLinkHS.TranshipmentCDDescription = objCASCProductLinkHS.TPCDDescription
                            sCASCProductLinkHS.ReleaseNumber = objCASCProductLinkHS.ReleaseNumber
                            sCASCProductLinkHS.ReleaseDate = objCASCProductLinkHS.ReleaseDate
                            sCASCProductLinkHS.PreviousReleaseNumber = objCASCProductLinkHS.PreviousReleaseNumber
                            sCASCProductLinkHS.PreviousReleaseDate = objCASCProductLinkHS.PreviousReleaseDate
                            sCASCProductLinkHS.ReferenceID = objCASCProductLinkHS.ReferenceID
                            sCASCProductLinkHS.EffectiveDate = objCASCProductLinkHS.EffectiveDate
                            sCASCProductLinkHS.ExpiryDate = objCASCProductLinkHS.ExpiryDate

                            ' Setting the local to Nothing afterwards resets only the local,
                            ' not the element just stored.
                            msHarmoniseSystemCode.CASCProductLinkHS(intIdx) = sCASCProductLinkHS
                            sCASCProductLinkHS = Nothing
                            intIdx = intIdx + 1
                        Next
                        sCASCProductLinkHS = Nothing

                    End If

                    If Not (mobjLicenseLinkHSs Is Nothing) Then

                        ' The licence array is sized the same way as the CASC array. Two licence
                        ' links give bounds 0 to 1, and none gives a zero-length array. A Nothing
                        ' collection skips this block and keeps the old array.
                        ReDim msHarmoniseSystemCode.LicenseLinkHS(mobjLicenseLinkHSs.Count - 1)
                        intIdx = 0
                        For Each objLicenseLinkHS In mobjLicenseLinkHSs
                            sLicenseLinkHS = New TradEConnectShared.Structures.structLicenseLinkHS
                            sLicenseLinkHS.InhouseShortCode = objLicenseLinkHS.InhouseShortCode
                            sLicenseLinkHS.License = objLicenseLinkHS.License
                            sLicenseLinkHS.Remarks = objLicenseLinkHS.Remarks
                            msHarmoniseSystemCode.LicenseLinkHS(intIdx) = sLicenseLinkHS
                            sLicenseLinkHS = Nothing
                            intIdx = intIdx + 1
                        Next
                        sLicenseLinkHS = Nothing

                    End If

                    IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
                    ' The short code goes out twice, inside the struct and as the separate key
                    ' argument. Here both come from mstrInhouseShortCode, unlike Update, where
                    ' only the argument is current.
                    IHarmoniseSystemCode.Save(msHarmoniseSystemCode, mstrInhouseShortCode)
                    IHarmoniseSystemCode = Nothing


                    ' Added is reported on every successful save, whether or not the record
                    ' existed before.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    ' Dirty is cleared only after the data component call returns. If Save
                    ' throws, the flag stays set and the next Save sends the whole record
                    ' again.
                    mblnDirty = False

                End If
            Catch ex As Exception
                Throw (ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as Save, but into msHarmoniseSystemCodeTemp, and it also sends OperationCode.
    ''' </summary>
    Public Sub SaveCusCom()
        Dim IHarmoniseSystemCode As IHarmoniseSystemCode
        Dim strInhouseShortCode As String
        Dim intIdx As Integer
        Dim sCASCProductLinkHS As TradEConnectShared.Structures.structCASCProductLinkHS
        Dim sLicenseLinkHS As TradEConnectShared.Structures.structLicenseLinkHS
        Dim objCASCProductLinkHS As CASCProductLinkHS
        Dim objLicenseLinkHS As LicenseLinkHS

        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    strInhouseShortCode = mstrInhouseShortCode
                    ' Only msHarmoniseSystemCodeTemp is written, and msHarmoniseSystemCode stays
                    ' as it was. As in Save, the struct is filled before the call, so a failed
                    ' call still leaves these values in it.
                    msHarmoniseSystemCodeTemp.InhouseShortCode = mstrInhouseShortCode
                    msHarmoniseSystemCodeTemp.HSCode = mstrHSCode
                    msHarmoniseSystemCodeTemp.SITCCode = mstrSITCCode
                    msHarmoniseSystemCodeTemp.Description1 = mstrDescription1
                    msHarmoniseSystemCodeTemp.Description2 = mstrDescription2
                    msHarmoniseSystemCodeTemp.Description3 = mstrDescription3
                    msHarmoniseSystemCodeTemp.Description4 = mstrDescription4
                    msHarmoniseSystemCodeTemp.Description5 = mstrDescription5
                    msHarmoniseSystemCodeTemp.Description6 = mstrDescription6
                    msHarmoniseSystemCodeTemp.Description7 = mstrDescription7
                    msHarmoniseSystemCodeTemp.Description8 = mstrDescription8
                    msHarmoniseSystemCodeTemp.Description9 = mstrDescription9
                    msHarmoniseSystemCodeTemp.Description10 = mstrDescription10
                    msHarmoniseSystemCodeTemp.Description11 = mstrDescription11
                    msHarmoniseSystemCodeTemp.HSUOM = mstrHSUOM
                    msHarmoniseSystemCodeTemp.HSType = mstrHSType
                    msHarmoniseSystemCodeTemp.SixDigitAHTNIndicator = mbolSixDigitAHTNIndicator
                    msHarmoniseSystemCodeTemp.Brand = mstrBrand
                    msHarmoniseSystemCodeTemp.Model = mstrModel
                    msHarmoniseSystemCodeTemp.ControlledIndicator = mbolControlledIndicator
                    msHarmoniseSystemCodeTemp.ImportIndicator = mbolImportIndicator
                    msHarmoniseSystemCodeTemp.ExportIndicator = mbolExportIndicator
                    msHarmoniseSystemCodeTemp.TranshipmentIndicator = mbolTranshipmentIndicator
                    msHarmoniseSystemCodeTemp.DutyRateDescription = mstrDutyRateDescription
                    msHarmoniseSystemCodeTemp.DutyRateUOM = mstrDutyRateUOM
                    msHarmoniseSystemCodeTemp.DutyRateType = mstrDutyRateType
                    msHarmoniseSystemCodeTemp.DutyRate1Full = mdblDutyRate1Full
                    msHarmoniseSystemCodeTemp.DutyRate2Excise = mdblDutyRate2Excise
                    msHarmoniseSystemCodeTemp.DutyRate3 = mdblDutyRate3
                    msHarmoniseSystemCodeTemp.OtherTaxRate = mdblOtherTaxRate
                    msHarmoniseSystemCodeTemp.PreferentialRate = mdblPreferentialRate
                    msHarmoniseSystemCodeTemp.POImportIndicator = mbolPOImportIndicator
                    msHarmoniseSystemCodeTemp.POExportIndicator = mbolPOExportIndicator
                    msHarmoniseSystemCodeTemp.POBothIndicator = mbolPOBothIndicator
                    msHarmoniseSystemCodeTemp.PODescription = mstrPODescription
                    msHarmoniseSystemCodeTemp.ImportCADescription = mstrImportCADescription
                    msHarmoniseSystemCodeTemp.ExportCADescription = mstrExportCADescription
                    msHarmoniseSystemCodeTemp.TranshipmentCADescription = mstrTranshipmentCADescription
                    msHarmoniseSystemCodeTemp.ReleaseNumber = mstrReleaseNumber
                    msHarmoniseSystemCodeTemp.ReleaseDate = mdteReleaseDate
                    msHarmoniseSystemCodeTemp.PreviousReleaseNumber = mstrPreviousReleaseNumber
                    msHarmoniseSystemCodeTemp.PreviousReleaseDate = mdtePreviousReleaseDate
                    msHarmoniseSystemCodeTemp.ReferenceID = mstrReferenceID
                    msHarmoniseSystemCodeTemp.EffectiveDate = mdteEffectiveDate
                    msHarmoniseSystemCodeTemp.ExpiryDate = mdteExpiryDate
                    ' OperationCode is copied from the field as it stands. After LoadRecordCusCom
                    ' that is the loaded value; otherwise it is whatever was last set.
                    msHarmoniseSystemCodeTemp.OperationCode = mstrOperationCode

                    If Not mobjCASCProductLinkHSs Is Nothing Then
                        ' This array is sized the same way as in Save. A Nothing collection skips
                        ' this block, and the Temp struct keeps its previous array.
                        ReDim msHarmoniseSystemCodeTemp.CASCProductLinkHS(mobjCASCProductLinkHSs.Count - 1)
                        intIdx = 0
                        For Each objCASCProductLinkHS In mobjCASCProductLinkHSs
                            sCASCProductLinkHS = New TradEConnectShared.Structures.structCASCProductLinkHS
                            sCASCProductLinkHS.InhouseShortCode = objCASCProductLinkHS.InhouseShortCode
                            sCASCProductLinkHS.CASCProductCode = objCASCProductLinkHS.CASCProductCode
                            sCASCProductLinkHS.CASCProductQuantity = objCASCProductLinkHS.CASCProductQuantity
                            sCASCProductLinkHS.CASCProductUOM = objCASCProductLinkHS.CASCProductUOM
                            sCASCProductLinkHS.Description1 = objCASCProductLinkHS.Description1
                            sCASCProductLinkHS.ImportIndicator = objCASCProductLinkHS.ImportIndicator
                            sCASCProductLinkHS.ExportIndicator = objCASCProductLinkHS.ExportIndicator
                            sCASCProductLinkHS.TranshipmentIndicator = objCASCProductLinkHS.TranshipmentIndicator
                            sCASCProductLinkHS.ImportControlDepartement = objCASCProductLinkHS.IMControlDepartement
                            sCASCProductLinkHS.ExportControlDepartement = objCASCProductLinkHS.EXControlDepartement
                            sCASCProductLinkHS.TranshipmentControlDepartement = objCASCProductLinkHS.TPControlDepartement
                            sCASCProductLinkHS.ImportCDDescription = objCASCProductLinkHS.IMCDDescription
                            sCASCProductLinkHS.ExportCDDescription = objCASCProductLinkHS.EXCDDescription
                            sCASCProductLinkHS.TranshipmentCDDescription = objCASCProductLinkHS.TPCDDescription
                            sCASCProductLinkHS.ReleaseNumber = objCASCProductLinkHS.ReleaseNumber
                            sCASCProductLinkHS.ReleaseDate = objCASCProductLinkHS.ReleaseDate
                            sCASCProductLinkHS.PreviousReleaseNumber = objCASCProductLinkHS.PreviousReleaseNumber
                            sCASCProductLinkHS.PreviousReleaseDate = objCASCProductLinkHS.PreviousReleaseDate
                            sCASCProductLinkHS.ReferenceID = objCASCProductLinkHS.ReferenceID
                            sCASCProductLinkHS.EffectiveDate = objCASCProductLinkHS.EffectiveDate
                            sCASCProductLinkHS.ExpiryDate = objCASCProductLinkHS.ExpiryDate

                            msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx) = sCASCProductLinkHS
                            sCASCProductLinkHS = Nothing
                            intIdx = intIdx + 1
                        Next
                        sCASCProductLinkHS = Nothing

                    End If

                    If Not (mobjLicenseLinkHSs Is Nothing) Then

                        ReDim msHarmoniseSystemCodeTemp.LicenseLinkHS(mobjLicenseLinkHSs.Count - 1)
                        intIdx = 0
                        For Each objLicenseLinkHS In mobjLicenseLinkHSs
                            sLicenseLinkHS = New TradEConnectShared.Structures.structLicenseLinkHS
                            sLicenseLinkHS.InhouseShortCode = objLicenseLinkHS.InhouseShortCode
                            sLicenseLinkHS.License = objLicenseLinkHS.License
                            sLicenseLinkHS.Remarks = objLicenseLinkHS.Remarks
                            msHarmoniseSystemCodeTemp.LicenseLinkHS(intIdx) = sLicenseLinkHS
                            sLicenseLinkHS = Nothing
                            intIdx = intIdx + 1
                        Next
                        sLicenseLinkHS = Nothing

                    End If

                    IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
                    ' The CusCom save receives the Temp struct and the short code. The Added event
                    ' and the dirty reset follow only if this call returns without throwing.
                    IHarmoniseSystemCode.SaveCusCom(msHarmoniseSystemCodeTemp, mstrInhouseShortCode)
                    IHarmoniseSystemCode = Nothing


                    ' Added is raised here too, as in Save, once the CusCom call has returned.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False

                End If
            Catch ex As Exception
                Throw (ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both link arrays in every case, even for HSOnly, before the option picks the
    ''' data component call.
    ''' </summary>
    Public Sub Update(ByVal strOption As String)
        Dim IHarmoniseSystemCode As IHarmoniseSystemCode
        Dim strInhouseShortCode As String
        Dim intIdx As Integer
        Dim sCASCProductLinkHS As TradEConnectShared.Structures.structCASCProductLinkHS
        Dim sLicenseLinkHS As TradEConnectShared.Structures.structLicenseLinkHS
        Dim objCASCProductLinkHS As CASCProductLinkHS
        Dim objLicenseLinkHS As LicenseLinkHS

        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    strInhouseShortCode = mstrInhouseShortCode
                    ' InhouseShortCode is not copied into the struct here. The struct keeps
                    ' the value from the last load or save, and the current short code goes to
                    ' the data component as the separate key argument.
                    msHarmoniseSystemCode.HSCode = mstrHSCode
                    msHarmoniseSystemCode.SITCCode = mstrSITCCode
                    msHarmoniseSystemCode.Description1 = mstrDescription1
                    msHarmoniseSystemCode.Description2 = mstrDescription2
                    msHarmoniseSystemCode.Description3 = mstrDescription3
                    msHarmoniseSystemCode.Description4 = mstrDescription4
                    msHarmoniseSystemCode.Description5 = mstrDescription5
                    msHarmoniseSystemCode.Description6 = mstrDescription6
                    msHarmoniseSystemCode.Description7 = mstrDescription7
                    msHarmoniseSystemCode.Description8 = mstrDescription8
                    msHarmoniseSystemCode.Description9 = mstrDescription9
                    msHarmoniseSystemCode.Description10 = mstrDescription10
                    msHarmoniseSystemCode.Description11 = mstrDescription11
                    msHarmoniseSystemCode.HSUOM = mstrHSUOM
                    msHarmoniseSystemCode.HSType = mstrHSType
                    msHarmoniseSystemCode.SixDigitAHTNIndicator = mbolSixDigitAHTNIndicator
                    msHarmoniseSystemCode.Brand = mstrBrand
                    msHarmoniseSystemCode.Model = mstrModel
                    msHarmoniseSystemCode.ControlledIndicator = mbolControlledIndicator
                    msHarmoniseSystemCode.ImportIndicator = mbolImportIndicator
                    msHarmoniseSystemCode.ExportIndicator = mbolExportIndicator
                    msHarmoniseSystemCode.TranshipmentIndicator = mbolTranshipmentIndicator
                    msHarmoniseSystemCode.DutyRateDescription = mstrDutyRateDescription
                    msHarmoniseSystemCode.DutyRateUOM = mstrDutyRateUOM
                    msHarmoniseSystemCode.DutyRateType = mstrDutyRateType
                    msHarmoniseSystemCode.DutyRate1Full = mdblDutyRate1Full
                    msHarmoniseSystemCode.DutyRate2Excise = mdblDutyRate2Excise
                    msHarmoniseSystemCode.DutyRate3 = mdblDutyRate3
                    msHarmoniseSystemCode.OtherTaxRate = mdblOtherTaxRate
                    msHarmoniseSystemCode.PreferentialRate = mdblPreferentialRate
                    msHarmoniseSystemCode.POImportIndicator = mbolPOImportIndicator
                    msHarmoniseSystemCode.POExportIndicator = mbolPOExportIndicator
                    msHarmoniseSystemCode.POBothIndicator = mbolPOBothIndicator
                    msHarmoniseSystemCode.PODescription = mstrPODescription
                    msHarmoniseSystemCode.ImportCADescription = mstrImportCADescription
                    msHarmoniseSystemCode.ExportCADescription = mstrExportCADescription
                    msHarmoniseSystemCode.TranshipmentCADescription = mstrTranshipmentCADescription
                    msHarmoniseSystemCode.ReleaseNumber = mstrReleaseNumber
                    msHarmoniseSystemCode.ReleaseDate = mdteReleaseDate
                    msHarmoniseSystemCode.PreviousReleaseNumber = mstrPreviousReleaseNumber
                    msHarmoniseSystemCode.PreviousReleaseDate = mdtePreviousReleaseDate
                    msHarmoniseSystemCode.ReferenceID = mstrReferenceID
                    msHarmoniseSystemCode.EffectiveDate = mdteEffectiveDate
                    msHarmoniseSystemCode.ExpiryDate = mdteExpiryDate

                    ' Both link collections must be non-Nothing here, since Count is read
                    ' without a check. The two-argument constructor leaves them Nothing until
                    ' a load creates them.
                    ReDim msHarmoniseSystemCode.CASCProductLinkHS(mobjCASCProductLinkHSs.Count - 1)
                    intIdx = 0
                    For Each objCASCProductLinkHS In mobjCASCProductLinkHSs
                        sCASCProductLinkHS = New TradEConnectShared.Structures.structCASCProductLinkHS
                        sCASCProductLinkHS.InhouseShortCode = objCASCProductLinkHS.InhouseShortCode
                        sCASCProductLinkHS.CASCProductCode = objCASCProductLinkHS.CASCProductCode
                        sCASCProductLinkHS.CASCProductQuantity = objCASCProductLinkHS.CASCProductQuantity
                        sCASCProductLinkHS.CASCProductUOM = objCASCProductLinkHS.CASCProductUOM
                        sCASCProductLinkHS.Description1 = objCASCProductLinkHS.Description1
                        sCASCProductLinkHS.ImportIndicator = objCASCProductLinkHS.ImportIndicator
                        sCASCProductLinkHS.ExportIndicator = objCASCProductLinkHS.ExportIndicator
                        sCASCProductLinkHS.TranshipmentIndicator = objCASCProductLinkHS.TranshipmentIndicator
                        sCASCProductLinkHS.ImportControlDepartement = objCASCProductLinkHS.IMControlDepartement
                        sCASCProductLinkHS.ExportControlDepartement = objCASCProductLinkHS.EXControlDepartement
                        sCASCProductLinkHS.TranshipmentControlDepartement = objCASCProductLinkHS.TPControlDepartement
                        sCASCProductLinkHS.ImportCDDescription = objCASCProductLinkHS.IMCDDescription
                        sCASCProductLinkHS.ExportCDDescription = objCASCProductLinkHS.EXCDDescription
                        sCASCProductLinkHS.TranshipmentCDDescription = objCASCProductLinkHS.TPCDDescription
                        sCASCProductLinkHS.ReleaseNumber = objCASCProductLinkHS.ReleaseNumber
                        sCASCProductLinkHS.ReleaseDate = objCASCProductLinkHS.ReleaseDate
                        sCASCProductLinkHS.PreviousReleaseNumber = objCASCProductLinkHS.PreviousReleaseNumber
                        sCASCProductLinkHS.PreviousReleaseDate = objCASCProductLinkHS.PreviousReleaseDate
                        sCASCProductLinkHS.ReferenceID = objCASCProductLinkHS.ReferenceID
                        sCASCProductLinkHS.EffectiveDate = objCASCProductLinkHS.EffectiveDate
                        sCASCProductLinkHS.ExpiryDate = objCASCProductLinkHS.ExpiryDate

                        msHarmoniseSystemCode.CASCProductLinkHS(intIdx) = sCASCProductLinkHS
                        sCASCProductLinkHS = Nothing
                        intIdx = intIdx + 1
                    Next
                    sCASCProductLinkHS = Nothing

                    ' With 4 licence links the bounds are 0 to 3. An empty collection gives a
                    ' zero-length array, as in Save.
                    ReDim msHarmoniseSystemCode.LicenseLinkHS(mobjLicenseLinkHSs.Count - 1)
                    intIdx = 0
                    For Each objLicenseLinkHS In mobjLicenseLinkHSs
                        sLicenseLinkHS = New TradEConnectShared.Structures.structLicenseLinkHS
                        sLicenseLinkHS.InhouseShortCode = objLicenseLinkHS.InhouseShortCode
                        sLicenseLinkHS.License = objLicenseLinkHS.License
                        sLicenseLinkHS.Remarks = objLicenseLinkHS.Remarks
                        msHarmoniseSystemCode.LicenseLinkHS(intIdx) = sLicenseLinkHS
                        sLicenseLinkHS = Nothing

                        intIdx = intIdx + 1

                    Next
                    sLicenseLinkHS = Nothing

                    ' The data component is created before the option is examined, even when no
                    ' case matches.
                    IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
                    ' Option strings are matched exactly. Any other string makes no data
                    ' component call, yet the Updated event below is still raised and dirty is
                    ' still cleared.
                    Select Case strOption
                        Case "HSOnly"
                            ' Each option sends the same fully rebuilt msHarmoniseSystemCode with
                            ' the current short code as key. The options differ only in which data
                            ' component method receives it.
                            IHarmoniseSystemCode.UpdateHSOnly(msHarmoniseSystemCode, mstrInhouseShortCode)
                        Case "WithCASCProductLink"
                            IHarmoniseSystemCode.UpdateWithCASCProductLink(msHarmoniseSystemCode, mstrInhouseShortCode)
                        Case "WithLicenseLink"
                            IHarmoniseSystemCode.UpdateWithLicenseLink(msHarmoniseSystemCode, mstrInhouseShortCode)
                        Case "All"
                            IHarmoniseSystemCode.UpdateAll(msHarmoniseSystemCode, mstrInhouseShortCode)
                    End Select

                    IHarmoniseSystemCode = Nothing

                    ' Raised for every option string, including one that matched no case.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    ' Dirty is cleared only when the selected call returns. An exception from that
                    ' call skips both the event and this line.
                    mblnDirty = False

                End If
            Catch ex As Exception
                Throw (ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies into msHarmoniseSystemCodeTemp, including OperationCode, with the same preconditions
    ''' as Update: no broken rules, dirty, and both collections set.
    ''' </summary>
    Public Sub UpdateCusCom(ByVal strOption As String)
        Dim IHarmoniseSystemCode As IHarmoniseSystemCode
        Dim strInhouseShortCode As String
        Dim intIdx As Integer
        Dim sCASCProductLinkHS As TradEConnectShared.Structures.structCASCProductLinkHS
        Dim sLicenseLinkHS As TradEConnectShared.Structures.structLicenseLinkHS
        Dim objCASCProductLinkHS As CASCProductLinkHS
        Dim objLicenseLinkHS As LicenseLinkHS

        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    strInhouseShortCode = mstrInhouseShortCode
                    ' As in Update, InhouseShortCode is not copied into the Temp struct; the
                    ' current short code goes only as the key argument.
                    msHarmoniseSystemCodeTemp.HSCode = mstrHSCode
                    msHarmoniseSystemCodeTemp.SITCCode = mstrSITCCode
                    msHarmoniseSystemCodeTemp.Description1 = mstrDescription1
                    msHarmoniseSystemCodeTemp.Description2 = mstrDescription2
                    msHarmoniseSystemCodeTemp.Description3 = mstrDescription3
                    msHarmoniseSystemCodeTemp.Description4 = mstrDescription4
                    msHarmoniseSystemCodeTemp.Description5 = mstrDescription5
                    msHarmoniseSystemCodeTemp.Description6 = mstrDescription6
                    msHarmoniseSystemCodeTemp.Description7 = mstrDescription7
                    msHarmoniseSystemCodeTemp.Description8 = mstrDescription8
                    msHarmoniseSystemCodeTemp.Description9 = mstrDescription9
                    msHarmoniseSystemCodeTemp.Description10 = mstrDescription10
                    msHarmoniseSystemCodeTemp.Description11 = mstrDescription11
                    msHarmoniseSystemCodeTemp.HSUOM = mstrHSUOM
                    msHarmoniseSystemCodeTemp.HSType = mstrHSType
                    msHarmoniseSystemCodeTemp.SixDigitAHTNIndicator = mbolSixDigitAHTNIndicator
                    msHarmoniseSystemCodeTemp.Brand = mstrBrand
                    msHarmoniseSystemCodeTemp.Model = mstrModel
                    msHarmoniseSystemCodeTemp.ControlledIndicator = mbolControlledIndicator
                    msHarmoniseSystemCodeTemp.ImportIndicator = mbolImportIndicator
                    msHarmoniseSystemCodeTemp.ExportIndicator = mbolExportIndicator
                    msHarmoniseSystemCodeTemp.TranshipmentIndicator = mbolTranshipmentIndicator
                    msHarmoniseSystemCodeTemp.DutyRateDescription = mstrDutyRateDescription
                    msHarmoniseSystemCodeTemp.DutyRateUOM = mstrDutyRateUOM
                    msHarmoniseSystemCodeTemp.DutyRateType = mstrDutyRateType
                    msHarmoniseSystemCodeTemp.DutyRate1Full = mdblDutyRate1Full
                    msHarmoniseSystemCodeTemp.DutyRate2Excise = mdblDutyRate2Excise
                    msHarmoniseSystemCodeTemp.DutyRate3 = mdblDutyRate3
                    msHarmoniseSystemCodeTemp.OtherTaxRate = mdblOtherTaxRate
                    msHarmoniseSystemCodeTemp.PreferentialRate = mdblPreferentialRate
                    msHarmoniseSystemCodeTemp.POImportIndicator = mbolPOImportIndicator
                    msHarmoniseSystemCodeTemp.POExportIndicator = mbolPOExportIndicator
                    msHarmoniseSystemCodeTemp.POBothIndicator = mbolPOBothIndicator
                    msHarmoniseSystemCodeTemp.PODescription = mstrPODescription
                    msHarmoniseSystemCodeTemp.ImportCADescription = mstrImportCADescription
                    msHarmoniseSystemCodeTemp.ExportCADescription = mstrExportCADescription
                    msHarmoniseSystemCodeTemp.TranshipmentCADescription = mstrTranshipmentCADescription
                    msHarmoniseSystemCodeTemp.ReleaseNumber = mstrReleaseNumber
                    msHarmoniseSystemCodeTemp.ReleaseDate = mdteReleaseDate
                    msHarmoniseSystemCodeTemp.PreviousReleaseNumber = mstrPreviousReleaseNumber
                    msHarmoniseSystemCodeTemp.PreviousReleaseDate = mdtePreviousReleaseDate
                    msHarmoniseSystemCodeTemp.ReferenceID = mstrReferenceID
                    msHarmoniseSystemCodeTemp.EffectiveDate = mdteEffectiveDate
                    msHarmoniseSystemCodeTemp.ExpiryDate = mdteExpiryDate
                    msHarmoniseSystemCodeTemp.OperationCode = mstrOperationCode

                    ' An empty collection gives a zero-length array here as well; a Nothing
                    ' collection makes Count fail.
                    ReDim msHarmoniseSystemCodeTemp.CASCProductLinkHS(mobjCASCProductLinkHSs.Count - 1)
                    intIdx = 0
                    For Each objCASCProductLinkHS In mobjCASCProductLinkHSs
                        sCASCProductLinkHS = New TradEConnectShared.Structures.structCASCProductLinkHS
                        sCASCProductLinkHS.InhouseShortCode = objCASCProductLinkHS.InhouseShortCode
                        sCASCProductLinkHS.CASCProductCode = objCASCProductLinkHS.CASCProductCode
                        sCASCProductLinkHS.CASCProductQuantity = objCASCProductLinkHS.CASCProductQuantity
                        sCASCProductLinkHS.CASCProductUOM = objCASCProductLinkHS.CASCProductUOM
                        sCASCProductLinkHS.Description1 = objCASCProductLinkHS.Description1
                        sCASCProductLinkHS.ImportIndicator = objCASCProductLinkHS.ImportIndicator
                        sCASCProductLinkHS.ExportIndicator = objCASCProductLinkHS.ExportIndicator
                        sCASCProductLinkHS.TranshipmentIndicator = objCASCProductLinkHS.TranshipmentIndicator
                        sCASCProductLinkHS.ImportControlDepartement = objCASCProductLinkHS.IMControlDepartement
                        sCASCProductLinkHS.ExportControlDepartement = objCASCProductLinkHS.EXControlDepartement
                        sCASCProductLinkHS.TranshipmentControlDepartement = objCASCProductLinkHS.TPControlDepartement
                        sCASCProductLinkHS.ImportCDDescription = objCASCProductLinkHS.IMCDDescription
                        sCASCProductLinkHS.ExportCDDescription = objCASCProductLinkHS.EXCDDescription
                        sCASCProductLinkHS.TranshipmentCDDescription = objCASCProductLinkHS.TPCDDescription
                        sCASCProductLinkHS.ReleaseNumber = objCASCProductLinkHS.ReleaseNumber
                        sCASCProductLinkHS.ReleaseDate = objCASCProductLinkHS.ReleaseDate
                        sCASCProductLinkHS.PreviousReleaseNumber = objCASCProductLinkHS.PreviousReleaseNumber
                        sCASCProductLinkHS.PreviousReleaseDate = objCASCProductLinkHS.PreviousReleaseDate
                        sCASCProductLinkHS.ReferenceID = objCASCProductLinkHS.ReferenceID
                        sCASCProductLinkHS.EffectiveDate = objCASCProductLinkHS.EffectiveDate
                        sCASCProductLinkHS.ExpiryDate = objCASCProductLinkHS.ExpiryDate

                        msHarmoniseSystemCodeTemp.CASCProductLinkHS(intIdx) = sCASCProductLinkHS
                        sCASCProductLinkHS = Nothing
                        intIdx = intIdx + 1
                    Next
                    sCASCProductLinkHS = Nothing

                    ReDim msHarmoniseSystemCodeTemp.LicenseLinkHS(mobjLicenseLinkHSs.Count - 1)
                    intIdx = 0
                    For Each objLicenseLinkHS In mobjLicenseLinkHSs
                        sLicenseLinkHS = New TradEConnectShared.Structures.structLicenseLinkHS
                        sLicenseLinkHS.InhouseShortCode = objLicenseLinkHS.InhouseShortCode
                        sLicenseLinkHS.License = objLicenseLinkHS.License
                        sLicenseLinkHS.Remarks = objLicenseLinkHS.Remarks
                        msHarmoniseSystemCodeTemp.LicenseLinkHS(intIdx) = sLicenseLinkHS
                        sLicenseLinkHS = Nothing

                        intIdx = intIdx + 1

                    Next
                    sLicenseLinkHS = Nothing

                    IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
                    ' As in Update, an unmatched option string makes no call but still raises
                    ' Updated and clears dirty.
                    Select Case strOption
                        Case "HSOnly"
                            ' HSOnly is the only option that sends the Temp struct filled above,
                            ' and with it OperationCode.
                            IHarmoniseSystemCode.UpdateHSOnlyCusCom(msHarmoniseSystemCodeTemp, mstrInhouseShortCode)
                        Case "WithCASCProductLink"
                            ' These three options pass msHarmoniseSystemCode, not
                            ' msHarmoniseSystemCodeTemp, and call the same methods as Update. They
                            ' send whatever the last load, Save or Update left in the standard
                            ' struct, not the values copied just above.
                            IHarmoniseSystemCode.UpdateWithCASCProductLink(msHarmoniseSystemCode, mstrInhouseShortCode)
                        Case "WithLicenseLink"
                            IHarmoniseSystemCode.UpdateWithLicenseLink(msHarmoniseSystemCode, mstrInhouseShortCode)
                        Case "All"
                            IHarmoniseSystemCode.UpdateAll(msHarmoniseSystemCode, mstrInhouseShortCode)
                    End Select

                    IHarmoniseSystemCode = Nothing

                    ' The Updated event and the dirty reset follow for every option, including the
                    ' three that sent the standard struct.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False

                End If
            Catch ex As Exception
                Throw (ex)
            End Try
        End If
    End Sub

End Class
