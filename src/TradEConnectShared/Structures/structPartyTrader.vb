' Holds one trading party under an inhouse short code: company CR number, names, address, city,
' subentity, postal zone and country, a set of role indicators, supplier relationship and
' manufacturer code, contact person details and remarks. It is serializable and is copied field by
' field on assignment.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structPartyTrader
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public InhouseShortCode As String
        Public CompanyCRNumber As String
        Public CompanyName1 As String
        Public CompanyName2 As String
        Public CompanyName3 As String
        Public CompanyAddress1 As String
        Public CompanyAddress2 As String
        Public CompanyAddress3 As String
        Public CityName As String
        Public CountrySubentityCode As String
        Public CountrySubentity As String
        Public PostalZone As String
        Public CountryCode As String
        ''' <summary>
        ''' Each role indicator is an independent Boolean defaulting to False, so one party can
        ''' carry several roles at once.
        ''' </summary>
        Public MeIndicator As Boolean
        ''' <summary>
        ''' BGIndicator is a String, unlike the Boolean indicators around it, so callers have to
        ''' compare it as text.
        ''' </summary>
        Public BGIndicator As String
        Public InterBankGiroIndicator As Boolean
        Public SeaCarrierIndicator As Boolean
        Public AirCarrierIndicator As Boolean
        Public ConsigneeIndicator As Boolean
        Public ImporterIndicator As Boolean
        Public ExporterIndicator As Boolean
        Public SupplierManufacturerIndicator As Boolean
        Public ClaimantIndicator As Boolean
        Public EndUserIndicator As Boolean
        Public FreightForwarderIndicator As Boolean
        Public SupplierImporterRelationship As String
        Public SupplierManufacturerCode As String
        Public ContactPersonTitle As String
        Public ContactPersonName1 As String
        Public ContactPersonName2 As String
        Public ContactPersonName3 As String
        Public ContactPersonNationality As String
        Public ContactPersonICNumber As String
        Public ContactPersonTelephoneNumber As String
        Public ContactPersonHandphoneNumber As String
        Public ContactPersonFaxNumber As String
        Public ContactPersonMailbox As String
        Public ContactPersonEmail As String
        Public Remarks As String
        Public TimeStamp As Date
#End Region

#Region "Property"
#End Region

#Region "Constructor"
#End Region

#Region "Private Function/Sub"
#End Region

#Region "Public Function/Sub"
#End Region

#Region "Event"
#End Region

    End Structure
End Namespace
