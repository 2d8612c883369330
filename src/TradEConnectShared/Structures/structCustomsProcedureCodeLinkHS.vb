' Links an inhouse short code to a customs procedure code and an additional procedure code, with a
' description, release and validity dates, and an array of structCustomsProcessingCodeLinkHS
' entries.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCustomsProcedureCodeLinkHS
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public InhouseShortCode As String
        Public AdditionalProcedureCode As String
        Public CustomsProcedureCode As String
        Public Description As String
        Public ReleaseNumber As String
        Public ReleaseDate As Date
        Public PreviousReleaseNumber As String
        Public PreviousReleaseDate As Date
        Public ReferenceID As String
        Public EffectiveDate As Date
        Public ExpiryDate As Date
        ''' <summary>
        ''' An array field starts as Nothing, so it must be allocated before indexing; copying the
        ''' structure copies only the array reference, so both copies share the same elements.
        ''' </summary>
        Public CustomsProcessingCodeLinkHS() As structCustomsProcessingCodeLinkHS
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
