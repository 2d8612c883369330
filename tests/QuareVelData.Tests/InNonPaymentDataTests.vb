Imports QuareVel.UC

''' <summary>
''' In Non-Payment declarations saved and listed through the QuareVel.UC business objects on the
''' SQLite database that the build makes beside the tests.
''' </summary>
Public Class InNonPaymentDataTests

    Private Const UserID As String = "TESTER"

    <Fact>
    Public Sub ListsByMessageTypeAndByStatusHoldTheSavedDeclaration()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "J" & strStamp
        Dim strCRNumber As String = "CR" & strStamp
        Dim objInNonPayment As New InNonPayment(strJobNumber, strCRNumber, UserID, "INPDEC")
        objInNonPayment.TradeNetMessage.MessageStatus = "I"
        objInNonPayment.TradeNetMessage.DateCreated = Date.Today
        objInNonPayment.Save()

        Dim objByType As InNonPayments = Nothing
        Dim objByStatus As InNonPayments = Nothing
        Assert.Empty(MessagesShown(Sub()
                                       objByType = New InNonPayments(strCRNumber, UserID, "INPDEC")
                                       objByStatus = New InNonPayments(strCRNumber, UserID, "INPDEC", "I")
                                   End Sub))
        Assert.Equal(strJobNumber, Assert.Single(objByType).TradeNetMessage.JobNumber)
        Assert.Equal(strJobNumber, Assert.Single(objByStatus).TradeNetMessage.JobNumber)
    End Sub

End Class
