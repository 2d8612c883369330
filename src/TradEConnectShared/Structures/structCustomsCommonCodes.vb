' Holds the header data for a customs common-code table: message reference, issuing authority,
' common access reference, remarks, current and previous release, and the table's name.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCustomsCommonCodes
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public MessageReference As String
        Public IssuingAuthorityID As String
        Public CommonAccessReference As String
        Public Remarks As String
        Public ReleaseNumber As String
        ''' <summary>
        ''' Both release dates default to 1 January 0001 when not set by the caller.
        ''' </summary>
        Public ReleaseDate As Date
        Public PreviousReleaseNumber As String
        Public PreviousReleaseDate As Date
        Public CustomsCommonCodeTableName As String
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
