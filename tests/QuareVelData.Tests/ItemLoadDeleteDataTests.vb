''' <summary>
''' Goods items deleted through QuareVel.DC's ItemDC (the UC Item's Delete) on the SQLite
''' database that the build makes beside the tests.
''' </summary>
Public Class ItemLoadDeleteDataTests

    Private Const UserID As String = "TESTER"

    <Fact>
    Public Sub DeleteRemovesTheItemWithItsCertificate()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strJobNumber As String = "JD" & strStamp
        Dim strCRNumber As String = "CRD" & strStamp
        InsertRow("TTEC_TED_ITEM", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Sequence_Number", 1)
        InsertRow("TTEC_TED_ITEM_CERTIFICATE", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", 1)

        Assert.Empty(MessagesShown(Sub() Call New QuareVel.DC.ItemDC().Delete(strJobNumber, strCRNumber, UserID, 1)))

        Assert.Equal(0, Sql("SELECT * FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJobNumber).Rows.Count)
        Assert.Equal(0, Sql("SELECT * FROM TTEC_TED_ITEM_CERTIFICATE WHERE Job_Number = @p0", strJobNumber).Rows.Count)
    End Sub

End Class
