' Holds one user account's identity, contact details, password fields, mailbox and registration
' data, and last login and logout state as a serializable value type whose public fields callers
' read and write directly. Because it is a Structure, assigning it copies every field, so editing
' the copy leaves the original unchanged.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structAccount
#Region "Private Constant"
#End Region

#Region "Private Member"
        Public UserID As String
        Public Name1 As String
        Public Name2 As String
        Public Name3 As String
        Public Address1 As String
        Public Address2 As String
        Public TelephoneNumber As String
        Public FaxNumber As String
        Public Email As String
        ''' <summary>
        ''' Password and ConfirmPassword are plain String fields; the structure itself never
        ''' compares them.
        ''' </summary>
        Public Password As String
        Public ConfirmPassword As String
        ''' <summary>
        ''' Date fields default to 1 January 0001 when never set, and PasswordChangeCount and
        ''' UserLoginStatus default to 0.
        ''' </summary>
        Public PasswordChangeDate As Date
        Public PasswordChangeCount As Integer
        Public Role As String
        Public Department As String
        Public Nationality As String
        Public ICNumber As String
        Public MailboxID As String
        Public MailboxTypeForSequence As String
        Public CRNumber As String
        Public RegistrationDate As Date
        Public AccountTypeForMenu As String
        Public SerialKey As String
        Public DBExtPath As String
        Public TimeStamp As Date
        Public UserLoginStatus As Integer
        Public UserLastLoginDateTime As Date
        Public UserLastLogoutDateTime As Date
        Public UserLastLoginHostName As String
        Public UserLastLoginHostIP As String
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
