Imports QuareVel.UC

''' <summary>
''' Status messages and their detail lines loaded through the QuareVel.UC business objects on the
''' SQLite database that the build makes beside the tests.
''' </summary>
Public Class StatusMessageDataTests

    <Fact>
    Public Sub RollingBackALoadedMessageKeepsEachDetailLineOnce()
        Dim strJobNumber As String = "JM" & DateTime.Now.ToString("HHmmssfff")
        InsertRow("TTEC_TED_STATUS_MESSAGE", "Job_Number", strJobNumber, "CR_Number", "CR1", "User_ID", "TESTER", "Sequence_Number", 1)
        InsertRow("ZENLAVO_TED_STATUS_MESSAGE_DETAIL", "Job_Number", strJobNumber, "CR_Number", "CR1", "User_ID", "TESTER", "Error_ID", 1, "Sequence_Number", 1)

        Dim objStatusMessage As New StatusMessage(strJobNumber, "CR1", "TESTER", False)
        objStatusMessage.SequenceNumber = 1
        objStatusMessage.LoadRecord()
        objStatusMessage.Rollback()

        Assert.Single(objStatusMessage.StatusMessageDetails)
    End Sub

    <Fact>
    Public Sub DetailManagerGivesTheLineStoredUnderItsKey()
        Dim strJobNumber As String = "JD" & DateTime.Now.ToString("HHmmssfff")
        InsertRow("ZENLAVO_TED_STATUS_MESSAGE_DETAIL", "Job_Number", strJobNumber, "CR_Number", "CR1", "User_ID", "TESTER", "Error_ID", 1, "Sequence_Number", 2)

        Dim objManager As StatusMessageDetailMgr = StatusMessageDetailMgr.GetInstance(strJobNumber, "CR1", "TESTER", 1)
        objManager.Refresh(strJobNumber, "CR1", "TESTER", 1)

        Assert.Equal(2, objManager.Item(strJobNumber & "CR1TESTER2").SequenceNumber)
    End Sub

End Class
