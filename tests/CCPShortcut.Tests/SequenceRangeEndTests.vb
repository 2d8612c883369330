Imports QuareVel.Shortcut

''' <summary>
''' A job number drawn through SequenceNumber.NextJobNumber stays inside the account's sequence block.
''' </summary>
Public Class SequenceRangeEndTests

    <Fact>
    Public Sub CreatingADeclarationGivesNoJobNumberPastTheEndOfTheSequenceBlock()
        Dim strUser As String = NewJob()
        Exec("INSERT INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Account_Type_For_Menu) VALUES (@p0, 'Declarant', 'CR1', 'MBX1', 'END', 'SPV1')", strUser)
        Exec("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'END'")
        Exec("INSERT INTO ttec_sequence_number VALUES ('CR1', 'END', 'END', 1, 500, 500, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, @p0)", Date.Now.Date)
        Dim lstOpened As New List(Of Form)
        Dim lstMessages As List(Of String)

        Using frm As New frmDeclarationEntryExplorer
            frm.DisplayCRNumber = "CR1"
            frm.DisplayUserID = strUser
            frm.DisplayMailboxID = "MBX1"
            frm.DisplayAccountType = "SPV1"
            frm.Bind_Controls()
            frm.Show()
            Dim tv As TreeView = Find(Of TreeView)(frm, "tviewDeclaration")
            tv.SelectedNode = tv.Nodes(0).Nodes(0)
            lstMessages = WithDialogs(Sub() Find(Of Button)(frm, "btnCreate").PerformClick(),
                                      Sub(frmDialog)
                                          lstOpened.Add(frmDialog)
                                          frmDialog.Close()
                                      End Sub)
        End Using

        Assert.Empty(lstOpened)
        Assert.Contains("Sequence number range used up for today.  Please check Account Configuration.", lstMessages)
        Assert.Equal(500L, Scalar("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'END'"))
    End Sub

End Class
