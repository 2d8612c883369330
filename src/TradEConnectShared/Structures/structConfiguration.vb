' Holds company-wide settings: the company's identity, address and contact numbers, GST and IBG
' figures, cargo removal durations for import and export, the system, database and communication
' directories, up to three third-party programs with their directories, contact person details and
' the installation date. As a serializable value type, each assignment copies every field.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structConfiguration
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public CompanyCRNumber As String
        Public CompanyName1 As String
        Public CompanyName2 As String
        Public CompanyAddress1 As String
        Public CompanyAddress2 As String
        Public CompanyAddress3 As String
        Public CompanyTelephoneNumber As String
        Public CompanyFaxNumber As String
        Public CompanyGSTRegistrationNumber As String
        ''' <summary>
        ''' An Integer rather than a Boolean, so any whole number can be stored here; its meaning
        ''' rests on the code that reads it.
        ''' </summary>
        Public DeclaringAgentIndicator As Integer
        Public IBGLimit As Double
        Public GSTReliefAmount As Double
        ''' <summary>
        ''' An Integer, so only whole rates fit: CInt(7.5) gives 8 and CInt(6.5) gives 6, because VB
        ''' rounds halves to the even number.
        ''' </summary>
        Public GSTRate As Integer
        ''' <summary>
        ''' Both durations are Integers that default to 0 when unset.
        ''' </summary>
        Public CargoRemovalDurationImport As Integer
        Public CargoRemovalDurationExport As Integer
        Public SystemDirectory As String
        Public DatabaseDirectory As String
        Public CommunicationDirectory As String
        Public ThirdPartySoftware1 As String
        Public ThirdPartySoftware1Directory As String
        Public ThirdPartySoftware2 As String
        Public ThirdPartySoftware2Directory As String
        Public ThirdPartySoftware3 As String
        Public ThirdPartySoftware3Directory As String
        Public ContactPersonTitle As String
        Public ContactPersonName As String
        Public ContactPersonNationality As String
        Public ContactPersonICNumber As String
        Public ContactPersonTelephoneNumber As String
        Public ContactPersonHandphoneNumber As String
        Public ContactPersonFaxNumber As String
        Public ContactPersonMailbox As String
        Public ContactPersonEmail As String
        Public InstallationDate As Date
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
