Imports QuareVel.UC

''' <summary>
''' Approval messages loaded through the QuareVel.UC business object on the SQLite database that the
''' build makes beside the tests.
''' </summary>
Public Class ApprovalMessageDataTests

    <Fact>
    Public Sub LoadingAgainOrRollingBackKeepsEachStatusLineOnce()
        Dim strJobNumber As String = "JA" & DateTime.Now.ToString("HHmmssfff")
        InsertRow("TTEC_TED_STATUS_MESSAGE", "Job_Number", strJobNumber, "CR_Number", "CR1", "User_ID", "TESTER", "Sequence_Number", 1, "Status_Type", "A")

        Dim objApprovalMessage As New ApprovalMessage(strJobNumber, "CR1", "TESTER")
        objApprovalMessage.LoadRecord(strJobNumber, "CR1", "TESTER")
        objApprovalMessage.LoadRecord(strJobNumber, "CR1", "TESTER")
        Assert.Single(objApprovalMessage.StatusMessages)
        objApprovalMessage.Rollback(strJobNumber, "CR1", "TESTER")
        Assert.Single(objApprovalMessage.StatusMessages)
    End Sub

End Class
