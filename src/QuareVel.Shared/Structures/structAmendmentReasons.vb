' Serializable record of one amendment or extension reason, of which structAmendment keeps arrays;
' it repeats the job number, CR number and user ID of its parent.
Namespace Structures

    <Serializable()> _
    Public Structure structAmendmentReasons
        Public JobNumber As String
        Public CRNumber As String
        Public UserID As String
        ''' <summary>
        ''' Plain Integer with no enforced uniqueness or range.
        ''' </summary>
        Public SequenceNumber As Integer
        Public Qualifier As String
        Public Reason As String
        Public NewSegment As Boolean
        Public ApprovalCode As String
        Public CompleteIndicator As Boolean
        Public TaskID As String
        Public TimeStamp As Date
    End Structure

End Namespace
