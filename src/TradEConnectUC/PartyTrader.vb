' Holds one trading-party record as editable fields and checks each field change against the rule
' attributes placed on its property, through BusinessBase. Records move to and from storage
' through an IPartyTrader data component. LoadRecord fetches a structure into msPartyTrader by
' in-house short code, and LoadObject copies that structure into the private fields; Rollback
' repeats the copy. Save and Update go the other way: they copy the fields into sPartyTrader and
' hand it to the data component, but only when no rule is broken and the object is marked dirty.
' The in-house short code is the key for LoadRecord, Save, Update and Delete, and an instance
' built without one starts with that rule marked broken.
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Enumerations
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes

''' <summary>
''' Loading, Validate, mobjRules, mblnDirty and CallChangedEvent all come from BusinessBase, and
''' both the setters and the persistence methods below depend on them.
''' </summary>
Public Class PartyTrader : Inherits BusinessBase

#Region " Class Variables "
    ''' <summary>
    ''' Last structure read by LoadRecord or assigned through mPartyTrader. LoadObject and Rollback
    ''' copy from it, and neither Save nor Update writes to it, so a Rollback after a Save returns
    ''' the fields to the loaded values, not to the saved ones.
    ''' </summary>
    Private msPartyTrader As structPartyTrader

    ''' <summary>
    ''' Backing fields start as empty strings or False, so a fresh object reads as blank. LoadObject
    ''' later overwrites each one with whatever the loaded structure holds.
    ''' </summary>
    Private mstrInhouseShortCode As String = ""
    Private mstrCompanyCRNumber As String = ""
    Private mstrCompanyName1 As String = ""
    Private mstrCompanyName2 As String = ""
    Private mstrCompanyName3 As String = ""
    Private mstrCompanyAddress1 As String = ""
    Private mstrCompanyAddress2 As String = ""
    Private mstrCompanyAddress3 As String = ""
    Private mstrCityName As String = ""
    Private mstrCountrySubentityCode As String = ""
    Private mstrCountrySubentity As String = ""
    Private mstrPostalZone As String = ""
    Private mstrCountryCode As String = ""
    Private mbolMeIndicator As Boolean = False
    Private mstrBGIndicator As String = ""
    Private mbolInterBankGiroIndicator As Boolean = False
    Private mbolSeaCarrierIndicator As Boolean = False
    Private mbolAirCarrierIndicator As Boolean = False
    Private mbolConsigneeIndicator As Boolean = False
    Private mbolImporterIndicator As Boolean = False
    Private mbolExporterIndicator As Boolean = False
    Private mbolSupplierManufacturerIndicator As Boolean = False
    Private mbolClaimantIndicator As Boolean = False
    Private mbolEndUserIndicator As Boolean = False
    Private mbolFreightForwarderIndicator As Boolean = False
    Private mstrSupplierImporterRelationship As String = ""
    Private mstrSupplierManufacturerCode As String = ""
    Private mstrContactPersonTitle As String = ""
    Private mstrContactPersonName1 As String = ""
    Private mstrContactPersonName2 As String = ""
    Private mstrContactPersonName3 As String = ""
    Private mstrContactPersonNationality As String = ""
    Private mstrContactPersonICNumber As String = ""
    Private mstrContactPersonTelephoneNumber As String = ""
    Private mstrContactPersonHandphoneNumber As String = ""
    Private mstrContactPersonFaxNumber As String = ""
    Private mstrContactPersonMailbox As String = ""
    Private mstrContactPersonEmail As String = ""
    Private mstrRemarks As String = ""
    ''' <summary>
    ''' Only LoadObject assigns this, so an object that was never loaded sends the default Date
    ''' value to Save and Update.
    ''' </summary>
    Private mdteTimeStamp As Date = New Date

#End Region

#Region " Events "
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
#End Region

#Region " Properties "
    ''' <summary>
    ''' The short code is the record key and the only property marked NotNull and NotEmpty. It
    ''' allows at most 17 characters.
    ''' </summary>
    <NotNull(), NotEmpty(), MaxLength(17), DisplayName("InhouseShortCode")> _
    Public Property InhouseShortCode() As String
        Get
            Return mstrInhouseShortCode
        End Get
        Set(ByVal Value As String)
            mstrInhouseShortCode = Value
            ' Unlike the other setters, this one has no equality check, so assigning the current
            ' value again still runs Validate whenever Loading is False.
            If Not Loading Then Me.Validate("InhouseShortCode")
        End Set
    End Property
    ''' <summary>
    ''' Each of the remaining setters follows one pattern: store the value, then validate that
    ''' property by name, but only when the value differs and Loading is False. The string passed to
    ''' Validate matches the property name, so a setter copied for a new field needs its own name
    ''' there.
    ''' </summary>
    <MaxLength(17), DisplayName("Company CR Number")> _
    Public Property CompanyCRNumber() As String
        Get
            Return mstrCompanyCRNumber
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so assigning Nothing to a field
            ' that holds "" changes nothing and runs no validation.
            If mstrCompanyCRNumber <> Value Then
                mstrCompanyCRNumber = Value
                If Not Loading Then Me.Validate("CompanyCRNumber")
            End If
        End Set
    End Property
    <DisplayName("Company Name 1"), MaxLength(50)> _
    Public Property CompanyName1() As String
        Get
            Return mstrCompanyName1
        End Get
        Set(ByVal Value As String)
            If mstrCompanyName1 <> Value Then
                mstrCompanyName1 = Value
                If Not Loading Then Me.Validate("CompanyName1")
            End If
        End Set
    End Property
    <MaxLength(50), DisplayName("Company Name 2")> _
    Public Property CompanyName2() As String
        Get
            Return mstrCompanyName2
        End Get
        Set(ByVal Value As String)
            If mstrCompanyName2 <> Value Then
                mstrCompanyName2 = Value
                If Not Loading Then Me.Validate("CompanyName2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' CompanyName3 allows 35 characters while CompanyName1 and CompanyName2 allow 50, so the three
    ''' name lines do not share one limit.
    ''' </summary>
    <DisplayName("Company Name 3"), MaxLength(35)> _
    Public Property CompanyName3() As String
        Get
            Return mstrCompanyName3
        End Get
        Set(ByVal Value As String)
            If mstrCompanyName3 <> Value Then
                mstrCompanyName3 = Value
                If Not Loading Then Me.Validate("CompanyName3")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("Company Address 1")> _
        Public Property CompanyAddress1() As String
        Get
            Return mstrCompanyAddress1
        End Get
        Set(ByVal Value As String)
            If mstrCompanyAddress1 <> Value Then
                mstrCompanyAddress1 = Value
                If Not Loading Then Me.Validate("CompanyAddress1")
            End If
        End Set
    End Property
    <DisplayName("Company Address 2"), MaxLength(35)> _
        Public Property CompanyAddress2() As String
        Get
            Return mstrCompanyAddress2
        End Get
        Set(ByVal Value As String)
            If mstrCompanyAddress2 <> Value Then
                mstrCompanyAddress2 = Value
                If Not Loading Then Me.Validate("CompanyAddress2")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("Company Address 3")> _
        Public Property CompanyAddress3() As String
        Get
            Return mstrCompanyAddress3
        End Get
        Set(ByVal Value As String)
            If mstrCompanyAddress3 <> Value Then
                mstrCompanyAddress3 = Value
                If Not Loading Then Me.Validate("CompanyAddress3")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("City Name")> _
        Public Property CityName() As String
        Get
            Return mstrCityName
        End Get
        Set(ByVal Value As String)
            If mstrCityName <> Value Then
                mstrCityName = Value
                If Not Loading Then Me.Validate("CityName")
            End If
        End Set
    End Property
    <MaxLength(9), DisplayName("Country Subentity Code")> _
        Public Property CountrySubentityCode() As String
        Get
            Return mstrCountrySubentityCode
        End Get
        Set(ByVal Value As String)
            If mstrCountrySubentityCode <> Value Then
                mstrCountrySubentityCode = Value
                If Not Loading Then Me.Validate("CountrySubentityCode")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("Country Subentity")> _
        Public Property CountrySubentity() As String
        Get
            Return mstrCountrySubentity
        End Get
        Set(ByVal Value As String)
            If mstrCountrySubentity <> Value Then
                mstrCountrySubentity = Value
                If Not Loading Then Me.Validate("CountrySubentity")
            End If
        End Set
    End Property
    <MaxLength(9), DisplayName("Postal Zone")> _
        Public Property PostalZone() As String
        Get
            Return mstrPostalZone
        End Get
        Set(ByVal Value As String)
            If mstrPostalZone <> Value Then
                mstrPostalZone = Value
                If Not Loading Then Me.Validate("PostalZone")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The value is stored before validation runs, so a 4-character code is still kept in
    ''' mstrCountryCode, and only the Validate call that follows reacts to the limit of 3.
    ''' </summary>
    <MaxLength(3), DisplayName("Country Code")> _
        Public Property CountryCode() As String
        Get
            Return mstrCountryCode
        End Get
        Set(ByVal Value As String)
            If mstrCountryCode <> Value Then
                mstrCountryCode = Value
                If Not Loading Then Me.Validate("CountryCode")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Boolean setters compare with &lt;&gt;, so assigning True twice to a False flag validates
    ''' once, on the first change only.
    ''' </summary>
    <DisplayName("ME Indicator")> _
        Public Property MeIndicator() As Boolean
        Get
            Return mbolMeIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolMeIndicator <> Value Then
                mbolMeIndicator = Value
                If Not Loading Then Me.Validate("MeIndicator")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other indicators, this one is text of up to 3 characters rather than a Boolean.
    ''' </summary>
    <MaxLength(3), DisplayName("BG Indicator")> _
    Public Property BGIndicator() As String
        Get
            Return mstrBGIndicator
        End Get
        Set(ByVal Value As String)
            If mstrBGIndicator <> Value Then
                mstrBGIndicator = Value
                If Not Loading Then Me.Validate("BGIndicator")
            End If
        End Set
    End Property
    <DisplayName("Inter Bank Giro Indicator")> _
    Public Property InterBankGiroIndicator() As Boolean
        Get
            Return mbolInterBankGiroIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolInterBankGiroIndicator <> Value Then
                mbolInterBankGiroIndicator = Value
                If Not Loading Then Me.Validate("InterBankGiroIndicator")
            End If
        End Set
    End Property
    <DisplayName("Sea Carrier Indicator")> _
        Public Property SeaCarrierIndicator() As Boolean
        Get
            Return mbolSeaCarrierIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolSeaCarrierIndicator <> Value Then
                mbolSeaCarrierIndicator = Value
                If Not Loading Then Me.Validate("SeaCarrierIndicator")
            End If
        End Set
    End Property
    <DisplayName("Air Carrier Indicator")> _
        Public Property AirCarrierIndicator() As Boolean
        Get
            Return mbolAirCarrierIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolAirCarrierIndicator <> Value Then
                mbolAirCarrierIndicator = Value
                If Not Loading Then Me.Validate("AirCarrierIndicator")
            End If
        End Set
    End Property
    <DisplayName("Consignee Indicator")> _
        Public Property ConsigneeIndicator() As Boolean
        Get
            Return mbolConsigneeIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolConsigneeIndicator <> Value Then
                mbolConsigneeIndicator = Value
                If Not Loading Then Me.Validate("ConsigneeIndicator")
            End If
        End Set
    End Property
    <DisplayName("Importer Indicator")> _
        Public Property ImporterIndicator() As Boolean
        Get
            Return mbolImporterIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolImporterIndicator <> Value Then
                mbolImporterIndicator = Value
                If Not Loading Then Me.Validate("ImporterIndicator")
            End If
        End Set
    End Property
    <DisplayName("Exporter Indicator")> _
        Public Property ExporterIndicator() As Boolean
        Get
            Return mbolExporterIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolExporterIndicator <> Value Then
                mbolExporterIndicator = Value
                If Not Loading Then Me.Validate("ExporterIndicator")
            End If
        End Set
    End Property
    <DisplayName("Supplier Manufacturer Indicator")> _
        Public Property SupplierManufacturerIndicator() As Boolean
        Get
            Return mbolSupplierManufacturerIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolSupplierManufacturerIndicator <> Value Then
                mbolSupplierManufacturerIndicator = Value
                If Not Loading Then Me.Validate("SupplierManufacturerIndicator")
            End If
        End Set
    End Property
    <DisplayName("Claimant Indicator")> _
    Public Property ClaimantIndicator() As Boolean
        Get
            Return mbolClaimantIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolClaimantIndicator <> Value Then
                mbolClaimantIndicator = Value
                If Not Loading Then Me.Validate("ClaimantIndicator")
            End If
        End Set
    End Property
    <DisplayName("End User Indicator")> _
        Public Property EndUserIndicator() As Boolean
        Get
            Return mbolEndUserIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolEndUserIndicator <> Value Then
                mbolEndUserIndicator = Value
                If Not Loading Then Me.Validate("EndUserIndicator")
            End If
        End Set
    End Property
    <DisplayName("Freight Forwarder Indicator")> _
        Public Property FreightForwarderIndicator() As Boolean
        Get
            Return mbolFreightForwarderIndicator
        End Get
        Set(ByVal Value As Boolean)
            If mbolFreightForwarderIndicator <> Value Then
                mbolFreightForwarderIndicator = Value
                If Not Loading Then Me.Validate("FreightForwarderIndicator")
            End If
        End Set
    End Property
    <MaxLength(5), DisplayName("Supplier Importer Relationship")> _
    Public Property SupplierImporterRelationship() As String
        Get
            Return mstrSupplierImporterRelationship
        End Get
        Set(ByVal Value As String)
            If mstrSupplierImporterRelationship <> Value Then
                mstrSupplierImporterRelationship = Value
                If Not Loading Then Me.Validate("SupplierImporterRelationship")
            End If
        End Set
    End Property
    <DisplayName("Supplier Manufacturer Code"), MaxLength(17)> _
    Public Property SupplierManufacturerCode() As String
        Get
            Return mstrSupplierManufacturerCode
        End Get
        Set(ByVal Value As String)
            If mstrSupplierManufacturerCode <> Value Then
                mstrSupplierManufacturerCode = Value
                If Not Loading Then Me.Validate("SupplierManufacturerCode")
            End If
        End Set
    End Property
    <MaxLength(10), DisplayName("Contact Person Title")> _
    Public Property ContactPersonTitle() As String
        Get
            Return mstrContactPersonTitle
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonTitle <> Value Then
                mstrContactPersonTitle = Value
                If Not Loading Then Me.Validate("ContactPersonTitle")
            End If
        End Set
    End Property
    <DisplayName("Contact Person Name 1"), MaxLength(35)> _
    Public Property ContactPersonName1() As String
        Get
            Return mstrContactPersonName1
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonName1 <> Value Then
                mstrContactPersonName1 = Value
                If Not Loading Then Me.Validate("ContactPersonName1")
            End If
        End Set
    End Property
    <DisplayName("Contact Person Name 2"), MaxLength(35)> _
    Public Property ContactPersonName2() As String
        Get
            Return mstrContactPersonName2
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonName2 <> Value Then
                mstrContactPersonName2 = Value
                If Not Loading Then Me.Validate("ContactPersonName2")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("Contact Person Name 3")> _
        Public Property ContactPersonName3() As String
        Get
            Return mstrContactPersonName3
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonName3 <> Value Then
                mstrContactPersonName3 = Value
                If Not Loading Then Me.Validate("ContactPersonName3")
            End If
        End Set
    End Property
    <DisplayName("Contact Person Nationality"), MaxLength(20)> _
        Public Property ContactPersonNationality() As String
        Get
            Return mstrContactPersonNationality
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonNationality <> Value Then
                mstrContactPersonNationality = Value
                If Not Loading Then Me.Validate("ContactPersonNationality")
            End If
        End Set
    End Property
    <DisplayName("Contact Person IC Number"), MaxLength(17)> _
    Public Property ContactPersonICNumber() As String
        Get
            Return mstrContactPersonICNumber
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonICNumber <> Value Then
                mstrContactPersonICNumber = Value
                If Not Loading Then Me.Validate("ContactPersonICNumber")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Telephone, handphone and fax fields are free text of up to 25 characters, so spaces, dashes
    ''' or plus signs are stored as entered.
    ''' </summary>
    <MaxLength(25), DisplayName("Contact Person Telephone Number")> _
    Public Property ContactPersonTelephoneNumber() As String
        Get
            Return mstrContactPersonTelephoneNumber
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonTelephoneNumber <> Value Then
                mstrContactPersonTelephoneNumber = Value
                If Not Loading Then Me.Validate("ContactPersonTelephoneNumber")
            End If
        End Set
    End Property
    <MaxLength(25), DisplayName("Contact Person Handphone Number")> _
    Public Property ContactPersonHandphoneNumber() As String
        Get
            Return mstrContactPersonHandphoneNumber
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonHandphoneNumber <> Value Then
                mstrContactPersonHandphoneNumber = Value
                If Not Loading Then Me.Validate("ContactPersonHandphoneNumber")
            End If
        End Set
    End Property
    <DisplayName("Contact Person Fax Number"), MaxLength(25)> _
        Public Property ContactPersonFaxNumber() As String
        Get
            Return mstrContactPersonFaxNumber
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonFaxNumber <> Value Then
                mstrContactPersonFaxNumber = Value
                If Not Loading Then Me.Validate("ContactPersonFaxNumber")
            End If
        End Set
    End Property
    <MaxLength(15), DisplayName("Contact Person Mailbox")> _
        Public Property ContactPersonMailbox() As String
        Get
            Return mstrContactPersonMailbox
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonMailbox <> Value Then
                mstrContactPersonMailbox = Value
                If Not Loading Then Me.Validate("ContactPersonMailbox")
            End If
        End Set
    End Property
    <DisplayName("Contact Person Email"), MaxLength(35)> _
        Public Property ContactPersonEmail() As String
        Get
            Return mstrContactPersonEmail
        End Get
        Set(ByVal Value As String)
            If mstrContactPersonEmail <> Value Then
                mstrContactPersonEmail = Value
                If Not Loading Then Me.Validate("ContactPersonEmail")
            End If
        End Set
    End Property
    <MaxLength(35), DisplayName("Remarks")> _
        Public Property Remarks() As String
        Get
            Return mstrRemarks
        End Get
        Set(ByVal Value As String)
            If mstrRemarks <> Value Then
                mstrRemarks = Value
                If Not Loading Then Me.Validate("Remarks")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Has no setter. Its only source is the loaded structure, and Save and Update pass it back
    ''' exactly as it was read.
    ''' </summary>
    Public ReadOnly Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
    End Property
    ''' <summary>
    ''' Exposes msPartyTrader directly. Assigning it leaves the fields untouched; they take on the
    ''' new structure only at the next LoadObject, which Rollback runs.
    ''' </summary>
    Public Property mPartyTrader() As structPartyTrader
        Get
            Return msPartyTrader
        End Get
        Set(ByVal Value As structPartyTrader)
            msPartyTrader = Value
        End Set
    End Property
#End Region

#Region " Structure Properties "
    ''' <summary>
    ''' Exposes sPartyTrader, the outbound structure that Save and Update fill, so reading it shows
    ''' what was last sent. Anything assigned here is overwritten member by member on the next Save,
    ''' and on the next Update every member except InhouseShortCode is overwritten.
    ''' </summary>
    Public Property c() As structPartyTrader
        Get
            Return sPartyTrader
        End Get
        Set(ByVal Value As TradEConnectShared.Structures.structPartyTrader)
            sPartyTrader = Value
        End Set
    End Property
#End Region

#Region " Structure Variables "
    ''' <summary>
    ''' Kept across calls and never cleared, so any member Update does not assign keeps its earlier
    ''' contents.
    ''' </summary>
    Private sPartyTrader As structPartyTrader
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Builds a blank object with a new rule list.
    ''' </summary>
    Sub New()
        mobjRules = New BrokenRules
        ' Marking InhouseShortCode as broken gives the blank object a nonzero rule count, so Save
        ' and Update, which need a count of 0, do nothing until that entry is cleared.
        mobjRules.BrokenRule("InhouseShortCode", True)
    End Sub
    ''' <summary>
    ''' Sets the key directly, without validation and with an empty rule list. LoadRecord reads by
    ''' this key, so it can be called right after this constructor.
    ''' </summary>
    Sub New(ByVal strInhouseShortCode As String)
        mobjRules = New BrokenRules
        mstrInhouseShortCode = strInhouseShortCode
    End Sub
#End Region

#Region " Public Functions "
    ''' <summary>
    ''' Converting the object to text yields only the short code, for example when it is shown in a
    ''' list or joined into a string.
    ''' </summary>
    Public Overrides Function toString() As String
        Return mstrInhouseShortCode
    End Function
    ''' <summary>
    ''' Reads the stored record for the current short code, then fills every field from it.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            ' A new PartyTraderDC is created for each call and released afterwards, so this object
            ' keeps no data component between calls.
            Dim oPartyTrader As IPartyTrader = New PartyTraderDC
            ' What LoadRecordByShCd returns for an unknown code is up to the data component.
            ' Whatever it returns replaces msPartyTrader and, through LoadObject, every field.
            msPartyTrader = oPartyTrader.LoadRecordByShCd(mstrInhouseShortCode)
            oPartyTrader = Nothing
            ' LoadObject runs only after msPartyTrader has been replaced, so it copies the newly
            ' loaded record.
            Me.LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Copies all members from msPartyTrader, including InhouseShortCode and TimeStamp. It neither
    ''' sets Loading nor touches mobjRules or mblnDirty, so rule entries left by earlier edits stay
    ''' as they were.
    ''' </summary>
    Private Sub LoadObject()
        ' Every value is taken from msPartyTrader here and assigned to its field directly. No
        ' validation runs.
        mstrInhouseShortCode = msPartyTrader.InhouseShortCode
        mstrCompanyCRNumber = msPartyTrader.CompanyCRNumber
        mstrCompanyName1 = msPartyTrader.CompanyName1
        mstrCompanyName2 = msPartyTrader.CompanyName2
        mstrCompanyName3 = msPartyTrader.CompanyName3
        mstrCompanyAddress1 = msPartyTrader.CompanyAddress1
        mstrCompanyAddress2 = msPartyTrader.CompanyAddress2
        mstrCompanyAddress3 = msPartyTrader.CompanyAddress3
        mstrCityName = msPartyTrader.CityName
        mstrCountrySubentityCode = msPartyTrader.CountrySubentityCode
        mstrCountrySubentity = msPartyTrader.CountrySubentity
        mstrPostalZone = msPartyTrader.PostalZone
        mstrCountryCode = msPartyTrader.CountryCode
        mbolMeIndicator = msPartyTrader.MeIndicator
        mstrBGIndicator = msPartyTrader.BGIndicator
        mbolInterBankGiroIndicator = msPartyTrader.InterBankGiroIndicator
        mbolSeaCarrierIndicator = msPartyTrader.SeaCarrierIndicator
        mbolAirCarrierIndicator = msPartyTrader.AirCarrierIndicator
        mbolConsigneeIndicator = msPartyTrader.ConsigneeIndicator
        mbolImporterIndicator = msPartyTrader.ImporterIndicator
        mbolExporterIndicator = msPartyTrader.ExporterIndicator
        mbolSupplierManufacturerIndicator = msPartyTrader.SupplierManufacturerIndicator
        mbolClaimantIndicator = msPartyTrader.ClaimantIndicator
        mbolEndUserIndicator = msPartyTrader.EndUserIndicator
        mbolFreightForwarderIndicator = msPartyTrader.FreightForwarderIndicator
        mstrSupplierImporterRelationship = msPartyTrader.SupplierImporterRelationship
        mstrSupplierManufacturerCode = msPartyTrader.SupplierManufacturerCode
        mstrContactPersonTitle = msPartyTrader.ContactPersonTitle
        mstrContactPersonName1 = msPartyTrader.ContactPersonName1
        mstrContactPersonName2 = msPartyTrader.ContactPersonName2
        mstrContactPersonName3 = msPartyTrader.ContactPersonName3
        mstrContactPersonTelephoneNumber = msPartyTrader.ContactPersonTelephoneNumber
        mstrContactPersonHandphoneNumber = msPartyTrader.ContactPersonHandphoneNumber
        mstrContactPersonNationality = msPartyTrader.ContactPersonNationality
        mstrContactPersonICNumber = msPartyTrader.ContactPersonICNumber
        mstrContactPersonFaxNumber = msPartyTrader.ContactPersonFaxNumber
        mstrContactPersonMailbox = msPartyTrader.ContactPersonMailbox
        mstrContactPersonEmail = msPartyTrader.ContactPersonEmail
        mstrRemarks = msPartyTrader.Remarks
        mdteTimeStamp = msPartyTrader.TimeStamp
    End Sub
    ''' <summary>
    ''' Discards unsaved field edits by copying msPartyTrader again, without contacting the data
    ''' component. The rule list and mblnDirty are left as they are.
    ''' </summary>
    Public Sub Rollback()
        Me.LoadObject()
    End Sub
    ''' <summary>
    ''' Deletes the stored record keyed by the current short code. The fields keep their values and
    ''' no changed event is raised.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim oPartyTrader As IPartyTrader = New PartyTraderDC
            oPartyTrader.Delete(mstrInhouseShortCode)
            oPartyTrader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Calls DeleteProxy with no argument, so none of this object's fields, including its key, are
    ''' passed to that call.
    ''' </summary>
    Public Sub DeleteAll()
        Try
            Dim oPartyTrader As IPartyTrader = New PartyTraderDC
            oPartyTrader.DeleteProxy()
            oPartyTrader = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Persists the fields as a new record. If any rule entry is present or mblnDirty is False, it
    ''' returns without error and without contacting the data component, so a caller that needs to
    ''' know whether anything was written must check those first.
    ''' </summary>
    Public Sub Save()
        If MyBase.mobjRules.Count = 0 Then
            Try
                ' This file only clears mblnDirty. Setting it is left to BusinessBase.
                If MyBase.mblnDirty Then
                    Dim oPartyTrader As IPartyTrader
                    Dim strInhouseShortCode As String = mstrInhouseShortCode
                    ' Every member, including the key, is copied here, and the key is also passed
                    ' to the data component as the second argument.
                    sPartyTrader.InhouseShortCode = mstrInhouseShortCode
                    sPartyTrader.CompanyCRNumber = mstrCompanyCRNumber
                    sPartyTrader.CompanyName1 = mstrCompanyName1
                    sPartyTrader.CompanyName2 = mstrCompanyName2
                    sPartyTrader.CompanyName3 = mstrCompanyName3
                    sPartyTrader.CompanyAddress1 = mstrCompanyAddress1
                    sPartyTrader.CompanyAddress2 = mstrCompanyAddress2
                    sPartyTrader.CompanyAddress3 = mstrCompanyAddress3
                    sPartyTrader.CityName = mstrCityName
                    sPartyTrader.CountrySubentityCode = mstrCountrySubentityCode
                    sPartyTrader.CountrySubentity = mstrCountrySubentity
                    sPartyTrader.PostalZone = mstrPostalZone
                    sPartyTrader.CountryCode = mstrCountryCode
                    sPartyTrader.MeIndicator = mbolMeIndicator
                    sPartyTrader.BGIndicator = mstrBGIndicator
                    sPartyTrader.InterBankGiroIndicator = mbolInterBankGiroIndicator
                    sPartyTrader.SeaCarrierIndicator = mbolSeaCarrierIndicator
                    sPartyTrader.AirCarrierIndicator = mbolAirCarrierIndicator
                    sPartyTrader.ConsigneeIndicator = mbolConsigneeIndicator
                    sPartyTrader.ImporterIndicator = mbolImporterIndicator
                    sPartyTrader.ExporterIndicator = mbolExporterIndicator
                    sPartyTrader.SupplierManufacturerIndicator = mbolSupplierManufacturerIndicator
                    sPartyTrader.ClaimantIndicator = mbolClaimantIndicator
                    sPartyTrader.EndUserIndicator = mbolEndUserIndicator
                    sPartyTrader.FreightForwarderIndicator = mbolFreightForwarderIndicator
                    sPartyTrader.SupplierImporterRelationship = mstrSupplierImporterRelationship
                    sPartyTrader.SupplierManufacturerCode = mstrSupplierManufacturerCode
                    sPartyTrader.ContactPersonTitle = mstrContactPersonTitle
                    sPartyTrader.ContactPersonName1 = mstrContactPersonName1
                    sPartyTrader.ContactPersonName2 = mstrContactPersonName2
                    sPartyTrader.ContactPersonName3 = mstrContactPersonName3
                    sPartyTrader.ContactPersonTelephoneNumber = mstrContactPersonTelephoneNumber
                    sPartyTrader.ContactPersonHandphoneNumber = mstrContactPersonHandphoneNumber
                    sPartyTrader.ContactPersonNationality = mstrContactPersonNationality
                    sPartyTrader.ContactPersonICNumber = mstrContactPersonICNumber
                    sPartyTrader.ContactPersonFaxNumber = mstrContactPersonFaxNumber
                    sPartyTrader.ContactPersonMailbox = mstrContactPersonMailbox
                    sPartyTrader.ContactPersonEmail = mstrContactPersonEmail
                    sPartyTrader.Remarks = mstrRemarks
                    sPartyTrader.TimeStamp = mdteTimeStamp
                    oPartyTrader = New PartyTraderDC
                    ' If this call throws, the event and the dirty reset below are skipped, so the
                    ' object stays dirty and a later Save tries again.
                    oPartyTrader.Save(sPartyTrader, mstrInhouseShortCode)
                    oPartyTrader = Nothing
                    ' Raised only after the data component returns, with Added as the change kind;
                    ' Update raises Updated instead.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    MyBase.mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Writes the current fields over an existing record identified by mstrInhouseShortCode, under
    ''' the same rule-count and dirty checks as Save.
    ''' </summary>
    Public Sub Update()
        If MyBase.mobjRules.Count = 0 Then
            Try
                If MyBase.mblnDirty Then
                    Dim oPartyTrader As IPartyTrader
                    Dim strInhouseShortCode As String = mstrInhouseShortCode
                    ' InhouseShortCode is not copied here, so sPartyTrader.InhouseShortCode keeps
                    ' whatever an earlier Save or an assignment through c left there. The key
                    ' reaches the data component only as the second argument of Update.
                    sPartyTrader.CompanyCRNumber = mstrCompanyCRNumber
                    sPartyTrader.CompanyName1 = mstrCompanyName1
                    sPartyTrader.CompanyName2 = mstrCompanyName2
                    sPartyTrader.CompanyName3 = mstrCompanyName3
                    sPartyTrader.CompanyAddress1 = mstrCompanyAddress1
                    sPartyTrader.CompanyAddress2 = mstrCompanyAddress2
                    sPartyTrader.CompanyAddress3 = mstrCompanyAddress3
                    sPartyTrader.CityName = mstrCityName
                    sPartyTrader.CountrySubentityCode = mstrCountrySubentityCode
                    sPartyTrader.CountrySubentity = mstrCountrySubentity
                    sPartyTrader.PostalZone = mstrPostalZone
                    sPartyTrader.CountryCode = mstrCountryCode
                    sPartyTrader.MeIndicator = mbolMeIndicator
                    sPartyTrader.BGIndicator = mstrBGIndicator
                    sPartyTrader.InterBankGiroIndicator = mbolInterBankGiroIndicator
                    sPartyTrader.SeaCarrierIndicator = mbolSeaCarrierIndicator
                    sPartyTrader.AirCarrierIndicator = mbolAirCarrierIndicator
                    sPartyTrader.ConsigneeIndicator = mbolConsigneeIndicator
                    sPartyTrader.ImporterIndicator = mbolImporterIndicator
                    sPartyTrader.ExporterIndicator = mbolExporterIndicator
                    sPartyTrader.SupplierManufacturerIndicator = mbolSupplierManufacturerIndicator
                    sPartyTrader.ClaimantIndicator = mbolClaimantIndicator
                    sPartyTrader.EndUserIndicator = mbolEndUserIndicator
                    sPartyTrader.FreightForwarderIndicator = mbolFreightForwarderIndicator
                    sPartyTrader.SupplierImporterRelationship = mstrSupplierImporterRelationship
                    sPartyTrader.SupplierManufacturerCode = mstrSupplierManufacturerCode
                    sPartyTrader.ContactPersonTitle = mstrContactPersonTitle
                    sPartyTrader.ContactPersonName1 = mstrContactPersonName1
                    sPartyTrader.ContactPersonName2 = mstrContactPersonName2
                    sPartyTrader.ContactPersonName3 = mstrContactPersonName3
                    sPartyTrader.ContactPersonTelephoneNumber = mstrContactPersonTelephoneNumber
                    sPartyTrader.ContactPersonHandphoneNumber = mstrContactPersonHandphoneNumber
                    sPartyTrader.ContactPersonNationality = mstrContactPersonNationality
                    sPartyTrader.ContactPersonICNumber = mstrContactPersonICNumber
                    sPartyTrader.ContactPersonFaxNumber = mstrContactPersonFaxNumber
                    sPartyTrader.ContactPersonMailbox = mstrContactPersonMailbox
                    sPartyTrader.ContactPersonEmail = mstrContactPersonEmail
                    sPartyTrader.Remarks = mstrRemarks
                    sPartyTrader.TimeStamp = mdteTimeStamp
                    oPartyTrader = New PartyTraderDC
                    oPartyTrader.Update(sPartyTrader, mstrInhouseShortCode)
                    oPartyTrader = Nothing
                    ' Same order as Save: the event fires and mblnDirty is cleared only after the
                    ' update call returns without an exception.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    MyBase.mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub
#End Region
End Class
