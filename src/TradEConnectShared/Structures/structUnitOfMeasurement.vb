' Holds one UOM code with its description and a timestamp; IUnitOfMeasurement loads, updates and
' deletes it by that code.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structUnitOfMeasurement
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public UOMCode As String
        Public UOMDescription As String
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
