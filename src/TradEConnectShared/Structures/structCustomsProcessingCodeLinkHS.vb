' Holds up to three processing codes for one inhouse short code and customs procedure code, with a
' SequenceNumber and a timestamp; instances fill the arrays of both procedure-code link
' structures.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCustomsProcessingCodeLinkHS
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public InhouseShortCode As String
        Public CustomsProcedureCode As String
        Public ProcessingCodeOne As String
        Public ProcessingCodeTwo As String
        Public ProcessingCodeThree As String
        ''' <summary>
        ''' An Integer that defaults to 0 when unset.
        ''' </summary>
        Public SequenceNumber As Integer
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
