' Serializable certificate record carrying product type, entry year, GSP donor country, preference
' percentage and currency, with two arrays of detail entries.
Namespace Structures

    <Serializable()> _
    Public Structure structCertificate
        Public JobNumber As String
        Public CRNumber As String
        Public UserID As String
        Public ApplicationProductType As String
        Public EntryYear As Integer
        Public GSPDonorCountry As String
        ''' <summary>
        ''' Integer field, so only whole-number percentages can be held.
        ''' </summary>
        Public PreferenceContentPercent As Integer
        Public CurrencyCode As String
        Public CompleteIndicator As Boolean
        Public TaskID As String
        Public TimeStamp As Date
        Public CertificateDetails() As structCertificateDetails
        ''' <summary>
        ''' Uses a separate type from CertificateDetails, so each array is filled and read on its
        ''' own.
        ''' </summary>
        Public CertificateDetailsOthers() As structCertificateDetailsOthers
    End Structure

End Namespace
