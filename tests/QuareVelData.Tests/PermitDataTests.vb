Imports QuareVel.DC
Imports QuareVel.Shared.Structures

''' <summary>
''' Permits saved and updated through QuareVel.DC's PermitDC in a transaction of the caller's (as
''' the declaration and fee message saves hand it theirs), on the SQLite database that the build
''' makes beside the tests.
''' </summary>
Public Class PermitDataTests

    Private Const UserID As String = "TESTER"

    ' A permit with one CA approval condition per description given, none of the other kinds.
    Private Shared Function NewPermit(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal ParamArray astrConditions() As String) As structPermit
        Dim sPermit As New structPermit
        sPermit.JobNumber = strJobNumber : sPermit.CRNumber = strCRNumber : sPermit.UserID = UserID
        sPermit.PermitNumber = "P" & strJobNumber
        sPermit.CAApprovalCondition = astrConditions.Select(Function(s, i) New structPermitApprovalCondition With {
            .JobNumber = strJobNumber, .CRNumber = strCRNumber, .UserID = UserID, .SequenceNumber = i + 1,
            .ConditionType = "CAA", .ConditionCodeDescription1 = s}).ToArray()
        sPermit.REApprovalCondition = {} : sPermit.SCApprovalCondition = {}
        Return sPermit
    End Function

    Private Shared Function Conditions(ByVal strJobNumber As String) As String()
        Return Sql("SELECT Condition_Code_Description_1 FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE Job_Number = @p0 ORDER BY Sequence_Number", strJobNumber).
            Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function

    <Fact>
    Public Sub SaveInATransactionSavesThePermitAndItsApprovalConditionsInIt()
        Dim strJobNumber As String = "P" & DateTime.Now.ToString("HHmmssfff")
        Dim sPermit As structPermit = NewPermit(strJobNumber, "CRP" & strJobNumber, "Keep dry")

        Assert.Empty(MessagesShown(Sub() InTransaction(Sub(tr) Call New PermitDC().Save(tr, sPermit))))

        Assert.Equal("P" & strJobNumber, CStr(Sql("SELECT Permit_Number FROM TTEC_TED_PERMIT WHERE Job_Number = @p0", strJobNumber).Rows.Cast(Of DataRow).Single()(0)))
        Assert.Equal({"Keep dry"}, Conditions(strJobNumber))
    End Sub

    <Fact>
    Public Sub UpdateInATransactionReplacesTheApprovalConditionsInIt()
        Dim strJobNumber As String = "P" & DateTime.Now.ToString("HHmmssfff")
        Dim strCRNumber As String = "CRP" & strJobNumber
        Dim strUserID As String = UserID
        InsertRow("TTEC_TED_PERMIT", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID)
        InsertRow("TTEC_TED_PERMIT_APPROVAL_CONDITION", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Condition_Type", "CAA", "Condition_Code_Description_1", "Old")

        Assert.Empty(MessagesShown(Sub() InTransaction(Sub(tr) Call New PermitDC().Update(tr, NewPermit(strJobNumber, strCRNumber, "New"), strJobNumber, strCRNumber, strUserID))))

        Assert.Equal({"New"}, Conditions(strJobNumber))
    End Sub

End Class
