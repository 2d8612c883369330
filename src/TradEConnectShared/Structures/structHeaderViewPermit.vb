' Pairs a permit number with a job number as a small serializable value that has no timestamp.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structHeaderViewPermit
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public PermitNumber As String
        Public JobNumber As String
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
