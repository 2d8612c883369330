' Records one message exchange: sender and recipient, start and delivery times, status and error
' code, message size and notification details, tied to a CRNumber and user.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structCommunicationLog
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public CRNumber As String
        Public UserID As String
        Public TransactionType As String
        Public MessageType As String
        Public SenderID As String
        Public RecipientID As String
        Public StartDateTime As Date
        ''' <summary>
        ''' A Short holds -32,768 to 32,767; under Option Strict a larger Integer must pass through
        ''' CShort, which throws OverflowException for a value like 40000.
        ''' </summary>
        Public SequenceNumber As Short
        Public DeliveryDateTime As Date
        Public ErrorCode As String
        Public CommunicationStatus As String
        ''' <summary>
        ''' A Long, so sizes above 2,147,483,647 still fit.
        ''' </summary>
        Public MessageSize As Long
        Public NotificationType As String
        Public NotificationDateTime As Date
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
