Imports QuareVel.DC
Imports QuareVel.Shared.Structures
Imports QuareVel.UC

''' <summary>
''' Received messages listed through the QuareVel.UC TradeNetMessages list that the document
''' receive screen fills, on the SQLite database that the build makes beside the tests.
''' </summary>
Public Class TradeNetMessageDataTests

    Private Const UserID As String = "TESTER"

    ' A received message and its approved permit, one pair per CR number.
    Private Shared Sub SaveReceivedPermit(ByVal strJobNumber As String, ByVal strCRNumber As String)
        Dim sMessage As New structTradeNetMessage
        sMessage.JobNumber = strJobNumber : sMessage.CRNumber = strCRNumber : sMessage.UserID = UserID
        sMessage.MessageType = "IPTPMT"
        sMessage.MessageStatus = "R"
        sMessage.DateReceived = Date.Today
        Dim objMessage As New TradeNetMessageDC
        objMessage.Save(sMessage)

        Dim sPermit As New structPermit
        sPermit.JobNumber = strJobNumber : sPermit.CRNumber = strCRNumber : sPermit.UserID = UserID
        sPermit.PermitNumber = "P" & strJobNumber
        sPermit.PermitApprovalDate = Date.Today
        sPermit.CAApprovalCondition = {} : sPermit.REApprovalCondition = {} : sPermit.SCApprovalCondition = {}
        Dim objPermit As New PermitDC
        objPermit.Save(sPermit)
    End Sub

    <Fact>
    Public Sub ApprovalDateListHoldsOnlyTheGivenCR()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "J" & strStamp
        SaveReceivedPermit(strJobNumber, "CRA" & strStamp)
        SaveReceivedPermit(strJobNumber, "CRB" & strStamp)

        Dim objList As New TradeNetMessages("CRA" & strStamp, UserID, "R", Date.Today, Date.Today, New ToolStripProgressBar, "Permit Approval Date From")

        Assert.Equal("CRA" & strStamp, Assert.Single(objList).CRNumber)
    End Sub

    <Fact>
    Public Sub UpdateSearchKeepsOnlyPermitsApprovedInTheDateRange()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strCRNumber As String = "CRU" & strStamp
        For Each objJob In {New With {.JobNumber = "JIN" & strStamp, .Approved = New Date(2024, 5, 10, 14, 30, 0)},
                            New With {.JobNumber = "JOUT" & strStamp, .Approved = New Date(2024, 6, 20, 9, 0, 0)}}
            InsertRow("TTEC_TED_TRADENET_MESSAGE", "Job_Number", objJob.JobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Message_Type", "OUTUPD")
            InsertRow("TTEC_TED_UPDATE", "Job_Number", objJob.JobNumber, "CR_Number", strCRNumber, "User_ID", UserID)
            InsertRow("TTEC_TED_PERMIT", "Job_Number", objJob.JobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Permit_Approval_Date", objJob.Approved)
        Next

        Dim dsFound As DataSet = New TradeNetMessageDC().LoadProxy(strCRNumber, "", UserID, "OUTUPD", "", "", New Date(2024, 5, 1), New Date(2024, 5, 10))

        Assert.Equal("JIN" & strStamp, CStr(Assert.Single(dsFound.Tables(0).Rows.Cast(Of DataRow)())("Job_Number")))
    End Sub

End Class
