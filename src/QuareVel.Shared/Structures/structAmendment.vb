' Serializable record of one amendment, holding its flags plus arrays of extension reasons,
' amendment reasons and update records, alongside job number, CR number and user ID.
Namespace Structures

    <Serializable()> _
    Public Structure structAmendment
        Public JobNumber As String
        Public CRNumber As String
        Public UserID As String
        Public NumberOfAmendedFields As Integer
        Public PermitValidityExtensionIndicator As Boolean
        Public CompleteIndicator As Boolean
        Public TaskID As String
        Public TimeStamp As Date
        ''' <summary>
        ''' Array fields stay Nothing until assigned, because a new structure starts with every
        ''' field at its default value.
        ''' </summary>
        Public ExtensionReason() As structAmendmentReasons
        Public AmendmentReason() As structAmendmentReasons
        Public SCUpdateInformation() As structUpdatePermitSCInformation
    End Structure

End Namespace
