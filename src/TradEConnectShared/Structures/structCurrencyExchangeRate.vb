' Holds one currency's exchange rate for a start-to-end date range, with issue date, currency and
' country codes, a unit rate and five remark lines.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCurrencyExchangeRate
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public IssueDate As Date
        Public StartDate As Date
        Public EndDate As Date
        Public CurrencyCode As String
        Public CurrencyDescription As String
        Public CountryCode As String
        ''' <summary>
        ''' Decimal, while UnitRate is Double; in VB, Decimal combined with Double gives a Double,
        ''' so storing such a result back here needs CDec under Option Strict.
        ''' </summary>
        Public CurrencyExchangeRate As Decimal
        Public UnitRate As Double
        Public Remarks1 As String
        Public Remarks2 As String
        Public Remarks3 As String
        Public Remarks4 As String
        Public Remarks5 As String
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
