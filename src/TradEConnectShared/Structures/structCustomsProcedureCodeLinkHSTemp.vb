' Same fields as structCustomsProcedureCodeLinkHS plus OperationCode; its nested array still holds
' the non-Temp structCustomsProcessingCodeLinkHS, so both types can share one array.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCustomsProcedureCodeLinkHSTemp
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
        Public OperationCode As String
        ''' <summary>
        ''' Starts as Nothing, and a copy of the structure shares this array with the original
        ''' rather than getting its own.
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
