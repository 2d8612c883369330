' Holds the primary and secondary recipient mailbox for one module name, which is the key that
' IRecipientMailbox loads, updates and deletes by.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structRecipientMailbox
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public ModuleName As String
        Public PrimaryRecipientMailbox As String
        Public SecondaryRecipientMailbox As String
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
