' Holds a license value with its HSCode and a timestamp as a serializable value.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structLicense
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public License As String
        Public HSCode As String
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
