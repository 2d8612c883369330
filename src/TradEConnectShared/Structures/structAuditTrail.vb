' Carries one audit entry, recording which CRNumber and user ran which function and action and
' when, as a serializable value.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structAuditTrail
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public CRNumber As String
        Public UserID As String
        ''' <summary>
        ''' Defaults to 1 January 0001 if the caller does not set it before the entry is stored.
        ''' </summary>
        Public ExecutionDateTime As Date
        Public FunctionName As String
        Public Action As String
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
