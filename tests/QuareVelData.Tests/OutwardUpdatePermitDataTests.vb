''' <summary>
''' Received outward update permits listed through QuareVel.DC's TradeNetMessageDC (the in-tray's
''' OUTUPT folder) on the SQLite database that the build makes beside the tests.
''' </summary>
Public Class OutwardUpdatePermitDataTests

    Private Const UserID As String = "TESTER"

    <Fact>
    Public Sub AmendmentWithTwoCertificateLinesIsListedOnceWithTheFirst()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JU" & strStamp
        Dim strCRNumber As String = "CRU" & strStamp
        InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Message_Type", "OUTUPT", "Message_Status", "R", "Date_Received", DateTime.Now)
        InsertRow("TTEC_TED_UPDATE", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Update_Indicator_Code", "AME")
        InsertRow("TTEC_TED_ITEM", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Sequence_Number", 1)
        InsertRow("ZENLAVO_TED_CERTIFICATE_DETAILS", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Sequence_Number", 1, "Certificate_Type", "COO")
        InsertRow("ZENLAVO_TED_CERTIFICATE_DETAILS", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Sequence_Number", 2, "Certificate_Type", "HEA")

        Dim tblPermits As DataTable = Nothing
        Assert.Empty(MessagesShown(Sub() tblPermits = New QuareVel.DC.TradeNetMessageDC().LoadInTrayPermitRecords(strCRNumber, UserID, "OUTUPT - Outward Update Permit (Amendment/CNL)", "Permit Received From", Today, Today)))

        Assert.Equal("COO", CStr(tblPermits.Rows.Cast(Of DataRow).Single().Item("Certificate_Type")))
    End Sub

End Class
