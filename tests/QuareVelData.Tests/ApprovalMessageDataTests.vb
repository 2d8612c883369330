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

    <Fact>
    Public Sub DateRangeListKeepsOnlyTheMessagesOfTheGivenStatus()
        Dim strCRNumber As String = "CS" & DateTime.Now.ToString("HHmmssfff")
        InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", "J1", "CR_Number", strCRNumber, "User_ID", "TESTER", "Message_Type", "INPDEC", "Document_Status", "D", "Message_Status", "APR")
        InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", "J2", "CR_Number", strCRNumber, "User_ID", "TESTER", "Message_Type", "INPDEC", "Document_Status", "D", "Message_Status", "REJ")

        Dim objApprovalMessages As New ApprovalMessages(strCRNumber, "TESTER", "INPDEC", "D", "APR", New Date(2024, 3, 1), New Date(2024, 3, 31), New System.Windows.Forms.ToolStripProgressBar)

        Assert.Equal("J1", Assert.Single(objApprovalMessages).TradeNetMessage.JobNumber)
    End Sub

End Class
