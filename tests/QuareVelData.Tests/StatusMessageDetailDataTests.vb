''' <summary>
''' Status message detail lines replaced through QuareVel.DC's StatusMessageDetailDC, on the SQLite
''' database that the build makes beside the tests.
''' </summary>
Public Class StatusMessageDetailDataTests

    Private Const UserID As String = "TESTER"

    <Fact>
    Public Sub UpdateWhoseInsertFailsKeepsTheLineAndReportsTheError()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JS" & strStamp
        Dim strCRNumber As String = "CRS" & strStamp
        InsertRow("ZENLAVO_TED_STATUS_MESSAGE_DETAIL", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Error_ID", 1, "Sequence_Number", 1, "Error_Trace", "OLD")
        Dim sDetail As New QuareVel.Shared.Structures.structStatusMessageDetail With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID,
            .ErrorID = 1, .SequenceNumber = 1, .ErrorTrace = "REFUSED", .TaskID = ""}

        ' The insert fails as on a constraint error: a trigger refuses this error trace.
        Sql("CREATE TRIGGER TEST_REFUSE_STATUS_DETAIL BEFORE INSERT ON ZENLAVO_TED_STATUS_MESSAGE_DETAIL WHEN NEW.Error_Trace = 'REFUSED' BEGIN SELECT RAISE(ABORT, 'detail refused'); END")
        Dim lstShown As List(Of String)
        Try
            lstShown = MessagesShown(Sub() Call New QuareVel.DC.StatusMessageDetailDC().Update(sDetail, strJobNumber, strCRNumber, UserID, 1))
        Finally
            Sql("DROP TRIGGER IF EXISTS TEST_REFUSE_STATUS_DETAIL")
        End Try

        Assert.Equal("OLD", Sql("SELECT Error_Trace FROM ZENLAVO_TED_STATUS_MESSAGE_DETAIL WHERE Job_Number = @p0", strJobNumber).Rows.Cast(Of DataRow).Single()(0))
        Assert.Equal({"Save Status Message"}, lstShown)
    End Sub

End Class
