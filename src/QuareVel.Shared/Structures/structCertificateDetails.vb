' Serializable record of one certificate detail entry, giving its type and number of copies, held
' in structCertificate's CertificateDetails array.
Namespace Structures

    <Serializable()> _
    Public Structure structCertificateDetails
        Public JobNumber As String
        Public CRNumber As String
        Public UserID As String
        Public SequenceNumber As Integer
        Public CertificateType As String
        ''' <summary>
        ''' Holds 0 when never set.
        ''' </summary>
        Public CopiesNumeric As Integer
        Public CompleteIndicator As Boolean
        Public TaskID As String
        Public TimeStamp As Date
    End Structure

End Namespace
