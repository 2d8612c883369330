''' <summary>
''' Goods items deleted through QuareVel.DC's ItemDC (the UC Item's Delete) on the SQLite
''' database that the build makes beside the tests.
''' </summary>
Public Class ItemLoadDeleteDataTests

    Private Const UserID As String = "TESTER"

    ' Runs objAction, closing each message box it shows (one would wait for a click); returns their titles.
    Private Shared Function MessagesShown(ByVal objAction As Action) As List(Of String)
        Dim lstTitles As New List(Of String)
        Using tmrClose As New Timer With {.Interval = 100}
            AddHandler tmrClose.Tick, Sub()
                                          For Each frmModal As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
                                              lstTitles.Add(frmModal.Text)
                                              frmModal.Close()
                                          Next
                                      End Sub
            tmrClose.Start()
            objAction()
        End Using
        Return lstTitles
    End Function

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
