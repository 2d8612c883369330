' Holds one CASC product record with two descriptions, a quantity and UOM, and its linked HSCode,
' as a serializable value copied on assignment.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCASCProduct
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public CASCProductCode As String
        Public Description1 As String
        Public Description2 As String
        ''' <summary>
        ''' A Double, so fractional quantities such as 2.5 are kept as they are.
        ''' </summary>
        Public CASCProductQuantity As Double
        Public CASCProductUOM As String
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
