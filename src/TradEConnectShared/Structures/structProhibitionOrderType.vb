' Holds one PO type code with its description and a timestamp; the code is the key that
' IProhibitionOrderType loads, updates and deletes by.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structProhibitionOrderType
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public POTypeCode As String
        Public POTypeDescription As String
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
