' Links a license to an inhouse short code with remarks and a timestamp; instances fill the
' LicenseLinkHS arrays of both HS code structures.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structLicenseLinkHS
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public InhouseShortCode As String
        Public License As String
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
