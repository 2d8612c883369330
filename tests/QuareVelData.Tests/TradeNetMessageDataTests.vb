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

End Class
