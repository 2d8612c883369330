''' <summary>
''' Refunds replaced through QuareVel.DC's RefundDC, as QuareVel.UC's Refund.Update does when an
''' edited refund is saved, on the SQLite database that the build makes beside the tests.
''' </summary>
Public Class RefundDataTests

    Private Const UserID As String = "TESTER"

    <Fact>
    Public Sub UpdateWhoseInsertFailsKeepsTheRefundAndReportsTheError()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JR" & strStamp
        Dim strCRNumber As String = "CRR" & strStamp
        InsertRow("TTEC_TED_REFUND", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Reason_Code", "RF01")
        Dim sRefund As New QuareVel.Shared.Structures.structRefund With {.JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID,
            .RefundReferenceNumber = "", .ReasonCode = "RF04", .Reason1 = "REFUSED", .Reason2 = "", .Reason3 = "", .Reason4 = "", .TaskID = ""}

        ' The insert fails as on a constraint error: a trigger refuses this reason text.
        Sql("CREATE TRIGGER TEST_REFUSE_REFUND BEFORE INSERT ON TTEC_TED_REFUND WHEN NEW.Reason_1 = 'REFUSED' BEGIN SELECT RAISE(ABORT, 'refund refused'); END")
        Dim lstShown As List(Of String)
        Try
            lstShown = MessagesShown(Sub() Call New QuareVel.DC.RefundDC().Update(sRefund, strJobNumber, strCRNumber, UserID))
        Finally
            Sql("DROP TRIGGER IF EXISTS TEST_REFUSE_REFUND")
        End Try

        Assert.Equal("RF01", Sql("SELECT Reason_Code FROM TTEC_TED_REFUND WHERE Job_Number = @p0", strJobNumber).Rows.Cast(Of DataRow).Single()(0))
        Assert.Equal({"Save Refund"}, lstShown)
    End Sub

End Class
