''' <summary>
''' Fee messages deleted through QuareVel.UC's FeeMessage as the Deletion screen does it, on the
''' SQLite database that the build makes beside the tests.
''' </summary>
Public Class FeeMessageDataTests

    Private Const UserID As String = "TESTER"

    <Fact>
    Public Sub DeleteRemovesThePermitWithItsApprovalConditions()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JF" & strStamp
        Dim strCRNumber As String = "CRF" & strStamp
        InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Message_Type", "FEEMSG", "Message_Status", "R")
        InsertRow("TTEC_TED_HEADER", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Message_Type", "FEEMSG")
        InsertRow("TTEC_TED_PERMIT", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Permit_Number", "P" & strJobNumber)
        InsertRow("TTEC_TED_PERMIT_APPROVAL_CONDITION", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Condition_Type", "CAA")

        Assert.Empty(MessagesShown(Sub()
                                       Dim objFeeMessage As New QuareVel.UC.FeeMessage
                                       objFeeMessage.LoadRecord(strJobNumber, strCRNumber, UserID, "FEEMSG")
                                       objFeeMessage.Delete()
                                   End Sub))

        Assert.Equal(0, Sql("SELECT * FROM TTEC_TED_PERMIT WHERE Job_Number = @p0", strJobNumber).Rows.Count)
        Assert.Equal(0, Sql("SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE Job_Number = @p0", strJobNumber).Rows.Count)
    End Sub

End Class
