' Same fields as structCountry plus OperationCode. Structures cannot inherit, so each shared field
' is declared twice and must be kept in step by hand, and moving data between the two types means
' copying field by field.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCountryTemp
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public CountryCode As String
        Public CountryName As String
        Public POImportIndicator As Boolean
        Public POExportIndicator As Boolean
        Public POBothIndicator As Boolean
        Public PODescription As String
        Public ReleaseNumber As String
        Public ReleaseDate As Date
        Public PreviousReleaseNumber As String
        Public PreviousReleaseDate As Date
        Public ReferenceID As String
        Public EffectiveDate As Date
        Public ExpiryDate As Date
        ''' <summary>
        ''' The only field not in structCountry; Nothing until set.
        ''' </summary>
        Public OperationCode As String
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
