' Holds one trading party's details as typed fields and moves them between those fields and the
' shared party trader structure that the data-layer class uses. On a read, LoadRecord fills
' msPartyTrader and LoadObject copies it into the fields. Rollback repeats only that copy. On a
' write, Save or Update copies the fields into sPartyTrader and hands it to the data layer, with
' the short code as the key. Loading never writes sPartyTrader and writing never touches
' msPartyTrader, so Rollback restores the last loaded record even after a save. The short code is
' the key for every data-layer call except DeleteAll, so it must be set through a constructor or
' the property before loading, deleting or writing.
Imports Business.Rules.Base
''' <summary>
''' This is the business object for one trading party. Each property carries its rule attributes.
''' Setters validate on change unless Loading is set, and Save and Update write nothing while any
''' rule is broken.
''' </summary>
Public Class UENPartyTrader
  Inherits BusinessBase

  Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

  ''' <summary>
  ''' This holds the structure last returned by LoadRecord, and Rollback reads from it. It is
  ''' separate from the structure that Save and Update send.
  ''' </summary>
  Private msPartyTrader As TradEConnectShared.Structures.structPartyTrader

  ''' <summary>
  ''' Every string field starts as "" rather than Nothing, so a field never assigned is sent to the
  ''' data layer as an empty string.
  ''' </summary>
  Dim mstrInhouseShortCode As String = ""
  Dim mstrCompanyCRNumber As String = ""
  Dim mstrCompanyName1 As String = ""
  Dim mstrCompanyName2 As String = ""
  Dim mstrCompanyName3 As String = ""
  Dim mstrCompanyAddress1 As String = ""
  Dim mstrCompanyAddress2 As String = ""
  Dim mstrCompanyAddress3 As String = ""
  Dim mstrCityName As String = ""
  Dim mstrCountrySubentityCode As String = ""
  Dim mstrCountrySubentity As String = ""
  Dim mstrPostalZone As String = ""
  Dim mstrCountryCode As String = ""
  ''' <summary>
  ''' Boolean flags start False. A Boolean parameter can never be Nothing, so their setters compare
  ''' plain True and False values.
  ''' </summary>
  Dim mbolMeIndicator As Boolean = False
  Dim mstrBGIndicator As String = ""
  Dim mbolInterBankGiroIndicator As Boolean = False
  Dim mbolSeaCarrierIndicator As Boolean = False
  Dim mbolAirCarrierIndicator As Boolean = False
  Dim mbolConsigneeIndicator As Boolean = False
  Dim mbolImporterIndicator As Boolean = False
  Dim mbolExporterIndicator As Boolean = False
  Dim mbolSupplierManufacturerIndicator As Boolean = False
  Dim mbolClaimantIndicator As Boolean = False
  Dim mbolEndUserIndicator As Boolean = False
  Dim mbolFreightForwarderIndicator As Boolean = False
  Dim mstrSupplierImporterRelationship As String = ""
  Dim mstrSupplierManufacturerCode As String = ""
  Dim mstrContactPersonTitle As String = ""
  Dim mstrContactPersonName1 As String = ""
  Dim mstrContactPersonName2 As String = ""
  Dim mstrContactPersonName3 As String = ""
  Dim mstrContactPersonNationality As String = ""
  Dim mstrContactPersonICNumber As String = ""
  Dim mstrContactPersonTelephoneNumber As String = ""
  Dim mstrContactPersonHandphoneNumber As String = ""
  Dim mstrContactPersonFaxNumber As String = ""
  Dim mstrContactPersonMailbox As String = ""
  Dim mstrContactPersonEmail As String = ""
  Dim mstrRemarks As String = ""
  ''' <summary>
  ''' Assigning Nothing gives Date's default value. Only LoadObject changes this field, and the
  ''' read-only TimeStamp property exposes it.
  ''' </summary>
  Dim mdteTimeStamp As Date = Nothing

  ''' <summary>
  ''' This structure is built by Save and Update and sent to the data layer. It is reused across
  ''' calls, so any field a call does not write keeps its earlier value.
  ''' </summary>
  Private sPartyTrader As TradEConnectShared.Structures.structPartyTrader

  ''' <summary>
  ''' This is the only field marked NotEmpty and NotNull. Unlike the other setters, this one stores
  ''' and validates on every assignment, even when the value is unchanged.
  ''' </summary>
  <Business.Rules.Base.Attributes.MaxLength(17), Business.Rules.Base.Attributes.NotEmpty(), Business.Rules.Base.Attributes.NotNull(), Business.Rules.Base.Attributes.DisplayName("InhouseShortCode")> _
  Public Property InhouseShortCode() As String
    Get
      ' Assigning to the property's own name sets the value the getter returns. Every getter in
      ' this class uses that form instead of Return.
      InhouseShortCode = mstrInhouseShortCode
    End Get
    Set(ByVal Value As String)
      ' The field takes the new value before Validate runs. Even a value that breaks
      ' MaxLength(17), NotEmpty or NotNull, such as an 18-character code, is held in the field
      ' whatever the rule check then records.
      mstrInhouseShortCode = Value
      ' While Loading is set, assigned values are stored without re-checking their rules.
      If Not Loading Then Validate("InhouseShortCode")
    End Set
  End Property

  ''' <summary>
  ''' Both limits apply. For example, 11 characters breaks the minimum, 18 breaks the maximum, and
  ''' 12 to 17 passes.
  ''' </summary>
  <Business.Rules.Base.Attributes.MaxLength(17), Business.Rules.Base.Attributes.MinLength(12), Business.Rules.Base.Attributes.DisplayName("Company CR Number")> _
  Public Property CompanyCRNumber() As String
    Get
      CompanyCRNumber = mstrCompanyCRNumber
    End Get
    Set(ByVal Value As String)
      ' Assigning an equal value does nothing, not even validation. VB string comparison treats
      ' Nothing and "" as equal, so assigning Nothing to an empty field leaves it "" and
      ' unvalidated. The same guard is in every setter below.
      If Not mstrCompanyCRNumber = Value Then
        ' Storing first means Validate checks the new value, not the old one. A 10-character
        ' number is held in the field even though it falls below MinLength(12).
        mstrCompanyCRNumber = Value
        ' Each setter passes its property name as a string literal, which the compiler does not
        ' check. Renaming a property means changing this string as well, and the same holds for
        ' the "InhouseShortCode" literal in New().
        If Not Loading Then Validate("CompanyCRNumber")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Company names 1 and 2 allow up to 50 characters, so a 51-character name breaks MaxLength(50).
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Company Name 1"), Business.Rules.Base.Attributes.MaxLength(50)> _
  Public Property CompanyName1() As String
    Get
      CompanyName1 = mstrCompanyName1
    End Get
    Set(ByVal Value As String)
      If Not mstrCompanyName1 = Value Then
        mstrCompanyName1 = Value
        If Not Loading Then Validate("CompanyName1")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Company Name 2"), Business.Rules.Base.Attributes.MaxLength(50)> _
  Public Property CompanyName2() As String
    Get
      CompanyName2 = mstrCompanyName2
    End Get
    Set(ByVal Value As String)
      If Not mstrCompanyName2 = Value Then
        mstrCompanyName2 = Value
        If Not Loading Then Validate("CompanyName2")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Name 3 allows only 35 characters, unlike names 1 and 2. Text that fits name 1, for example a
  ''' 40-character name, breaks the rule here.
  ''' </summary>
  <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Company Name 3")> _
  Public Property CompanyName3() As String
    Get
      CompanyName3 = mstrCompanyName3
    End Get
    Set(ByVal Value As String)
      If Not mstrCompanyName3 = Value Then
        mstrCompanyName3 = Value
        If Not Loading Then Validate("CompanyName3")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Each address line allows up to 35 characters, so the three lines together hold at most 105.
  ''' City Name, Country Subentity, the contact names, the email and the remarks share the same
  ''' limit.
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Company Address 1"), Business.Rules.Base.Attributes.MaxLength(35)> _
  Public Property CompanyAddress1() As String
    Get
      CompanyAddress1 = mstrCompanyAddress1
    End Get
    Set(ByVal Value As String)
      If Not mstrCompanyAddress1 = Value Then
        mstrCompanyAddress1 = Value
        If Not Loading Then Validate("CompanyAddress1")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Company Address 2"), Business.Rules.Base.Attributes.MaxLength(35)> _
  Public Property CompanyAddress2() As String
    Get
      CompanyAddress2 = mstrCompanyAddress2
    End Get
    Set(ByVal Value As String)
      If Not mstrCompanyAddress2 = Value Then
        mstrCompanyAddress2 = Value
        If Not Loading Then Validate("CompanyAddress2")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Company Address 3")> _
  Public Property CompanyAddress3() As String
    Get
      CompanyAddress3 = mstrCompanyAddress3
    End Get
    Set(ByVal Value As String)
      If Not mstrCompanyAddress3 = Value Then
        mstrCompanyAddress3 = Value
        If Not Loading Then Validate("CompanyAddress3")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("City Name")> _
  Public Property CityName() As String
    Get
      CityName = mstrCityName
    End Get
    Set(ByVal Value As String)
      If Not mstrCityName = Value Then
        mstrCityName = Value
        If Not Loading Then Validate("CityName")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The subentity code and the postal zone both stop at 9 characters, so a 10-character postcode
  ''' breaks MaxLength(9).
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Country Subentity Code"), Business.Rules.Base.Attributes.MaxLength(9)> _
  Public Property CountrySubentityCode() As String
    Get
      CountrySubentityCode = mstrCountrySubentityCode
    End Get
    Set(ByVal Value As String)
      If Not mstrCountrySubentityCode = Value Then
        mstrCountrySubentityCode = Value
        If Not Loading Then Validate("CountrySubentityCode")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Country Subentity")> _
  Public Property CountrySubentity() As String
    Get
      CountrySubentity = mstrCountrySubentity
    End Get
    Set(ByVal Value As String)
      If Not mstrCountrySubentity = Value Then
        mstrCountrySubentity = Value
        If Not Loading Then Validate("CountrySubentity")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Postal Zone"), Business.Rules.Base.Attributes.MaxLength(9)> _
  Public Property PostalZone() As String
    Get
      PostalZone = mstrPostalZone
    End Get
    Set(ByVal Value As String)
      If Not mstrPostalZone = Value Then
        mstrPostalZone = Value
        If Not Loading Then Validate("PostalZone")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Only a maximum is set, so a code of up to 3 characters passes the length rule and a
  ''' 4-character code breaks it.
  ''' </summary>
  <Business.Rules.Base.Attributes.MaxLength(3), Business.Rules.Base.Attributes.DisplayName("Country Code")> _
  Public Property CountryCode() As String
    Get
      CountryCode = mstrCountryCode
    End Get
    Set(ByVal Value As String)
      If Not mstrCountryCode = Value Then
        mstrCountryCode = Value
        If Not Loading Then Validate("CountryCode")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The Boolean indicators carry only a DisplayName attribute, with no length, empty or null rule.
  ''' Each change still goes through Validate under its property name.
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("ME Indicator")> _
  Public Property MeIndicator() As Boolean
    Get
      MeIndicator = mbolMeIndicator
    End Get
    Set(ByVal Value As Boolean)
      ' For a flag, the guard means that assigning True over True, or False over False, neither
      ' stores nor validates.
      If Not mbolMeIndicator = Value Then
        mbolMeIndicator = Value
        If Not Loading Then Validate("MeIndicator")
      End If
    End Set
  End Property

  ''' <summary>
  ''' This indicator is a string of up to 3 characters, unlike the Boolean indicators around it.
  ''' </summary>
  <Business.Rules.Base.Attributes.MaxLength(3), Business.Rules.Base.Attributes.DisplayName("BG Indicator")> _
  Public Property BGIndicator() As String
    Get
      BGIndicator = mstrBGIndicator
    End Get
    Set(ByVal Value As String)
      If Not mstrBGIndicator = Value Then
        mstrBGIndicator = Value
        If Not Loading Then Validate("BGIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Inter Bank Giro Indicator")> _
  Public Property InterBankGiroIndicator() As Boolean
    Get
      InterBankGiroIndicator = mbolInterBankGiroIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolInterBankGiroIndicator = Value Then
        mbolInterBankGiroIndicator = Value
        If Not Loading Then Validate("InterBankGiroIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Sea Carrier Indicator")> _
  Public Property SeaCarrierIndicator() As Boolean
    Get
      SeaCarrierIndicator = mbolSeaCarrierIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolSeaCarrierIndicator = Value Then
        mbolSeaCarrierIndicator = Value
        If Not Loading Then Validate("SeaCarrierIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Air Carrier Indicator")> _
  Public Property AirCarrierIndicator() As Boolean
    Get
      AirCarrierIndicator = mbolAirCarrierIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolAirCarrierIndicator = Value Then
        mbolAirCarrierIndicator = Value
        If Not Loading Then Validate("AirCarrierIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Consignee Indicator")> _
  Public Property ConsigneeIndicator() As Boolean
    Get
      ConsigneeIndicator = mbolConsigneeIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolConsigneeIndicator = Value Then
        mbolConsigneeIndicator = Value
        If Not Loading Then Validate("ConsigneeIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Importer Indicator")> _
  Public Property ImporterIndicator() As Boolean
    Get
      ImporterIndicator = mbolImporterIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolImporterIndicator = Value Then
        mbolImporterIndicator = Value
        If Not Loading Then Validate("ImporterIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Exporter Indicator")> _
  Public Property ExporterIndicator() As Boolean
    Get
      ExporterIndicator = mbolExporterIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolExporterIndicator = Value Then
        mbolExporterIndicator = Value
        If Not Loading Then Validate("ExporterIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Supplier Manufacturer Indicator")> _
  Public Property SupplierManufacturerIndicator() As Boolean
    Get
      SupplierManufacturerIndicator = mbolSupplierManufacturerIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolSupplierManufacturerIndicator = Value Then
        mbolSupplierManufacturerIndicator = Value
        If Not Loading Then Validate("SupplierManufacturerIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Claimant Indicator")> _
  Public Property ClaimantIndicator() As Boolean
    Get
      ClaimantIndicator = mbolClaimantIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolClaimantIndicator = Value Then
        mbolClaimantIndicator = Value
        If Not Loading Then Validate("ClaimantIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("End User Indicator")> _
  Public Property EndUserIndicator() As Boolean
    Get
      EndUserIndicator = mbolEndUserIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolEndUserIndicator = Value Then
        mbolEndUserIndicator = Value
        If Not Loading Then Validate("EndUserIndicator")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Freight Forwarder Indicator")> _
  Public Property FreightForwarderIndicator() As Boolean
    Get
      FreightForwarderIndicator = mbolFreightForwarderIndicator
    End Get
    Set(ByVal Value As Boolean)
      If Not mbolFreightForwarderIndicator = Value Then
        mbolFreightForwarderIndicator = Value
        If Not Loading Then Validate("FreightForwarderIndicator")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The relationship value allows at most 5 characters, so a 6-character value breaks
  ''' MaxLength(5).
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Supplier Importer Relationship"), Business.Rules.Base.Attributes.MaxLength(5)> _
  Public Property SupplierImporterRelationship() As String
    Get
      SupplierImporterRelationship = mstrSupplierImporterRelationship
    End Get
    Set(ByVal Value As String)
      If Not mstrSupplierImporterRelationship = Value Then
        mstrSupplierImporterRelationship = Value
        If Not Loading Then Validate("SupplierImporterRelationship")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The manufacturer code has the same 17-character limit as the short code and the contact IC
  ''' number. Unlike CompanyCRNumber, it has no minimum length.
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Supplier Manufacturer Code"), Business.Rules.Base.Attributes.MaxLength(17)> _
  Public Property SupplierManufacturerCode() As String
    Get
      SupplierManufacturerCode = mstrSupplierManufacturerCode
    End Get
    Set(ByVal Value As String)
      If Not mstrSupplierManufacturerCode = Value Then
        mstrSupplierManufacturerCode = Value
        If Not Loading Then Validate("SupplierManufacturerCode")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Titles stop at 10 characters, so an 11-character title breaks the rule.
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Contact Person Title"), Business.Rules.Base.Attributes.MaxLength(10)> _
  Public Property ContactPersonTitle() As String
    Get
      ContactPersonTitle = mstrContactPersonTitle
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonTitle = Value Then
        mstrContactPersonTitle = Value
        If Not Loading Then Validate("ContactPersonTitle")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Each of the three contact name lines is checked on its own, so a name split across them can
  ''' total 105 characters without breaking any rule.
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Contact Person Name 1"), Business.Rules.Base.Attributes.MaxLength(35)> _
  Public Property ContactPersonName1() As String
    Get
      ContactPersonName1 = mstrContactPersonName1
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonName1 = Value Then
        mstrContactPersonName1 = Value
        If Not Loading Then Validate("ContactPersonName1")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Contact Person Name 2"), Business.Rules.Base.Attributes.MaxLength(35)> _
  Public Property ContactPersonName2() As String
    Get
      ContactPersonName2 = mstrContactPersonName2
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonName2 = Value Then
        mstrContactPersonName2 = Value
        If Not Loading Then Validate("ContactPersonName2")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Contact Person Name 3")> _
  Public Property ContactPersonName3() As String
    Get
      ContactPersonName3 = mstrContactPersonName3
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonName3 = Value Then
        mstrContactPersonName3 = Value
        If Not Loading Then Validate("ContactPersonName3")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Nationality allows 20 characters, fewer than the 35 allowed for the contact names above it.
  ''' </summary>
  <Business.Rules.Base.Attributes.MaxLength(20), Business.Rules.Base.Attributes.DisplayName("Contact Person Nationality")> _
  Public Property ContactPersonNationality() As String
    Get
      ContactPersonNationality = mstrContactPersonNationality
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonNationality = Value Then
        mstrContactPersonNationality = Value
        If Not Loading Then Validate("ContactPersonNationality")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The IC number allows 17 characters, so an 18-character number breaks MaxLength(17).
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Contact Person IC Number"), Business.Rules.Base.Attributes.MaxLength(17)> _
  Public Property ContactPersonICNumber() As String
    Get
      ContactPersonICNumber = mstrContactPersonICNumber
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonICNumber = Value Then
        mstrContactPersonICNumber = Value
        If Not Loading Then Validate("ContactPersonICNumber")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Telephone, handphone and fax numbers each allow 25 characters, so a 26-character number breaks
  ''' MaxLength(25).
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Contact Person Telephone Number"), Business.Rules.Base.Attributes.MaxLength(25)> _
  Public Property ContactPersonTelephoneNumber() As String
    Get
      ContactPersonTelephoneNumber = mstrContactPersonTelephoneNumber
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonTelephoneNumber = Value Then
        mstrContactPersonTelephoneNumber = Value
        If Not Loading Then Validate("ContactPersonTelephoneNumber")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.MaxLength(25), Business.Rules.Base.Attributes.DisplayName("Contact Person Handphone Number")> _
  Public Property ContactPersonHandphoneNumber() As String
    Get
      ContactPersonHandphoneNumber = mstrContactPersonHandphoneNumber
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonHandphoneNumber = Value Then
        mstrContactPersonHandphoneNumber = Value
        If Not Loading Then Validate("ContactPersonHandphoneNumber")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.DisplayName("Contact Person Fax Number"), Business.Rules.Base.Attributes.MaxLength(25)> _
  Public Property ContactPersonFaxNumber() As String
    Get
      ContactPersonFaxNumber = mstrContactPersonFaxNumber
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonFaxNumber = Value Then
        mstrContactPersonFaxNumber = Value
        If Not Loading Then Validate("ContactPersonFaxNumber")
      End If
    End Set
  End Property

  ''' <summary>
  ''' The mailbox allows only 15 characters. Among the contact fields, only the 10-character title
  ''' has a tighter limit.
  ''' </summary>
  <Business.Rules.Base.Attributes.DisplayName("Contact Person Mailbox"), Business.Rules.Base.Attributes.MaxLength(15)> _
  Public Property ContactPersonMailbox() As String
    Get
      ContactPersonMailbox = mstrContactPersonMailbox
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonMailbox = Value Then
        mstrContactPersonMailbox = Value
        If Not Loading Then Validate("ContactPersonMailbox")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Email has MaxLength(35) as its only rule, so a 36-character address breaks it and no format
  ''' rule applies.
  ''' </summary>
  <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Contact Person Email")> _
  Public Property ContactPersonEmail() As String
    Get
      ContactPersonEmail = mstrContactPersonEmail
    End Get
    Set(ByVal Value As String)
      If Not mstrContactPersonEmail = Value Then
        mstrContactPersonEmail = Value
        If Not Loading Then Validate("ContactPersonEmail")
      End If
    End Set
  End Property

  <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Remarks")> _
  Public Property Remarks() As String
    Get
      Remarks = mstrRemarks
    End Get
    Set(ByVal Value As String)
      If Not mstrRemarks = Value Then
        mstrRemarks = Value
        If Not Loading Then Validate("Remarks")
      End If
    End Set
  End Property

  ''' <summary>
  ''' With no setter, only LoadObject changes this value. After New() it keeps Date's default until
  ''' LoadRecord or Rollback runs.
  ''' </summary>
  Public ReadOnly Property TimeStamp() As Date
    Get
      TimeStamp = mdteTimeStamp
    End Get
  End Property

  ''' <summary>
  ''' Setting this replaces the structure LoadObject reads, so a later Rollback copies the assigned
  ''' structure into the fields instead of the last loaded record. A later LoadRecord in turn
  ''' overwrites whatever was assigned here.
  ''' </summary>
  Public Property mPartyTrader() As TradEConnectShared.Structures.structPartyTrader
    Get
      mPartyTrader = msPartyTrader
    End Get
    Set(ByVal Value As TradEConnectShared.Structures.structPartyTrader)
      msPartyTrader = Value
    End Set
  End Property

  ''' <summary>
  ''' Setting this replaces the outgoing structure before Save or Update fills it. Any member the
  ''' next write does not fill, such as InhouseShortCode during Update, reaches the data layer as
  ''' set here.
  ''' </summary>
  Public Property PartyTrader() As TradEConnectShared.Structures.structPartyTrader
    Get
      PartyTrader = sPartyTrader
    End Get
    Set(ByVal Value As TradEConnectShared.Structures.structPartyTrader)
      sPartyTrader = Value
    End Set
  End Property

  ''' <summary>
  ''' The short code rule is marked broken up front because the field starts as "" and its setter
  ''' has not run. This keeps Save and Update from writing until a code is set through the property.
  ''' </summary>
  Public Sub New()
    ' The base constructor runs first and mobjRules is then replaced, so any rule list the base
    ' class set up is discarded for the one built here.
    MyBase.New()
    'MAKE SURE ALL BUSINESS RULE IS BROKEN UNDER NEW MODE
    mobjRules = New BrokenRules
    ' Only the short code rule is pre-set. The other fields start as "" or False with no broken
    ' rule, so CompanyCRNumber's MinLength(12) is not flagged for a number that was never
    ' assigned.
    mobjRules.BrokenRule("InhouseShortCode", True)
  End Sub

  ''' <summary>
  ''' The code goes straight into the field and bypasses the setter. It is not validated here and no
  ''' rule starts broken, so Save and Update may run with the value exactly as given.
  ''' </summary>
  Public Sub New(ByVal strInhouseShortCode As String)
    MyBase.New()
    mobjRules = New BrokenRules
    ' This value becomes the key that LoadRecord looks up and Delete removes by. Save and Update
    ' pass it as their second argument.
    mstrInhouseShortCode = strInhouseShortCode
  End Sub

  ''' <summary>
  ''' This returns the short code, which is "" for an object made with New() before a code is
  ''' assigned.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return mstrInhouseShortCode
  End Function

  Public Sub LoadRecord()
    Try
      ' LoadRecord, Delete, DeleteAll, Save and Update each build their own
      ' TradEConnectDC.UENPartyTraderDC behind the IPartyTrader interface. Pointing this class at
      ' another data-layer class means changing all five places.
      Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader
      objPartyTraderDC = New TradEConnectDC.UENPartyTraderDC
      ' The loaded record goes into msPartyTrader, not sPartyTrader. Rollback later reads from it.
      msPartyTrader = objPartyTraderDC.LoadRecordByShCd(mstrInhouseShortCode)
      ' Setting the local to Nothing only drops this method's reference. Each data-layer method
      ' repeats the same create, call and release pattern.
      objPartyTraderDC = Nothing
      ' Nothing here validates, touches the rule list or changes the dirty flag, so rule state
      ' from before the load carries over unchanged.
      LoadObject()
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Every field, the time stamp too, is taken from the loaded structure and assigned directly. No
  ''' validation runs.
  ''' </summary>
  Private Sub LoadObject()
    ' Loaded strings are copied as returned. A Nothing in the structure makes the field Nothing
    ' rather than "", and a value over its MaxLength is held without any rule being recorded.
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
    mstrContactPersonNationality = msPartyTrader.ContactPersonNationality
    mstrContactPersonICNumber = msPartyTrader.ContactPersonICNumber
    mstrContactPersonTelephoneNumber = msPartyTrader.ContactPersonTelephoneNumber
    mstrContactPersonHandphoneNumber = msPartyTrader.ContactPersonHandphoneNumber
    mstrContactPersonFaxNumber = msPartyTrader.ContactPersonFaxNumber
    mstrContactPersonMailbox = msPartyTrader.ContactPersonMailbox
    mstrContactPersonEmail = msPartyTrader.ContactPersonEmail
    mstrRemarks = msPartyTrader.Remarks
    ' This is the only line that changes mdteTimeStamp, so Save and Update send back exactly the
    ' stamp of the record last applied here.
    mdteTimeStamp = msPartyTrader.TimeStamp
  End Sub

  ''' <summary>
  ''' This reapplies the structure already held from the last LoadRecord. There is no data-layer
  ''' call, so changes made in the store since then are not seen.
  ''' </summary>
  Public Sub Rollback()
    ' The dirty flag and rule list are left as they were. Before any LoadRecord or mPartyTrader
    ' assignment, this copies a default structure, leaving strings Nothing, flags False and the
    ' stamp at Date's default.
    LoadObject()
  End Sub

  Public Sub Delete()
    Try
      Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader
      ' If the short code was changed after loading, this deletes the record for the new code, not
      ' the one that was loaded.
      objPartyTraderDC = New TradEConnectDC.UENPartyTraderDC
      ' This deletes by the current short code. The fields, rules and dirty flag are left as they
      ' were, so a later Save with the object still dirty sends the record again.
      objPartyTraderDC.Delete(mstrInhouseShortCode)
      objPartyTraderDC = Nothing
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' This uses no key or field from this object. What is removed is decided entirely by the data
  ''' layer's DeleteProxy.
  ''' </summary>
  Public Sub DeleteAll()
    Try
      Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader
      objPartyTraderDC = New TradEConnectDC.UENPartyTraderDC
      ' Unlike Delete, no short code is passed, so calling this on any instance, loaded or not,
      ' has the same effect.
      objPartyTraderDC.DeleteProxy()
      objPartyTraderDC = Nothing
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Sub Save()
    ' Save only runs when no rule is broken. Otherwise it returns with no error and no event, so a
    ' caller cannot tell a skipped save from a clean one without checking the rules. An object
    ' made with New() starts with the short code rule broken, so nothing is saved until a valid
    ' InhouseShortCode has been assigned.
    If mobjRules.Count = 0 Then
      Try
        ' With no dirty flag set, the block is skipped. A valid but unchanged object makes no
        ' data-layer call and raises no Added event.
        If mblnDirty Then
          Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader
          Dim strInhouseShortCode As String = mstrInhouseShortCode
          ' Save, unlike Update, also puts the key in the structure, so after a Save the
          ' structure's short code matches the key argument.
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
          ' Each member is set by name, so the order here does not matter. A new field must be
          ' added here, in Update and in LoadObject, or it is never sent or loaded.
          sPartyTrader.ContactPersonTelephoneNumber = mstrContactPersonTelephoneNumber
          sPartyTrader.ContactPersonHandphoneNumber = mstrContactPersonHandphoneNumber
          sPartyTrader.ContactPersonNationality = mstrContactPersonNationality
          sPartyTrader.ContactPersonICNumber = mstrContactPersonICNumber
          sPartyTrader.ContactPersonFaxNumber = mstrContactPersonFaxNumber
          sPartyTrader.ContactPersonMailbox = mstrContactPersonMailbox
          sPartyTrader.ContactPersonEmail = mstrContactPersonEmail
          sPartyTrader.Remarks = mstrRemarks
          ' mdteTimeStamp is the loaded record's time stamp, or Date's default (1 January of year
          ' 1) when nothing was loaded, and is passed through unchanged.
          sPartyTrader.TimeStamp = mdteTimeStamp

          objPartyTraderDC = New TradEConnectDC.UENPartyTraderDC
          ' The data layer receives the filled structure and the key together. If this call
          ' throws, the Catch below passes the exception to the caller, no event is raised and the
          ' dirty flag is not cleared.
          objPartyTraderDC.Save(sPartyTrader, mstrInhouseShortCode)
          objPartyTraderDC = Nothing

          ' The Added event is raised before the dirty flag is cleared, so handlers still see the
          ' object as dirty. If the data layer throws, the flag stays set and a later Save sends
          ' the whole record again.
          CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
          mblnDirty = False
        End If
      Catch excpSave As Exception
        Throw excpSave
      End Try
    End If
  End Sub

  Public Sub Update()
    If mobjRules.Count = 0 Then
      Try
        If mblnDirty Then
          Dim objPartyTraderDC As TradEConnectShared.Interfaces.IPartyTrader
          Dim strInhouseShortCode As String = mstrInhouseShortCode
          ' Unlike Save, this does not copy InhouseShortCode into the structure. The key reaches
          ' the data layer only as the second argument, and the structure keeps whatever short
          ' code an earlier Save put there.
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

          ' A fresh data-layer object is made for each write, and the local is released
          ' afterwards, so nothing from it is kept on this object between calls.
          objPartyTraderDC = New TradEConnectDC.UENPartyTraderDC
          ' Apart from the key handling and raising Updated instead of Added, this follows the
          ' same rule check, dirty check and event-then-clear order as Save.
          objPartyTraderDC.Update(sPartyTrader, mstrInhouseShortCode)
          objPartyTraderDC = Nothing

          ' Handlers tell the two writes apart by this value: Updated here and Added from Save.
          ' Each is raised only after the data-layer call has returned.
          CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
          mblnDirty = False
        End If
      Catch excpSave As Exception
        Throw excpSave
      End Try
    End If
  End Sub

End Class
