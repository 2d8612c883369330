Imports QuareVel.Shortcut

''' <summary>
''' The "Create New" explorer as the main window's picture link opens it.
''' </summary>
Public Class DeclarationEntryExplorerTests

    <Fact>
    Public Sub CreatingADeclarationOpensItsFormUnderTheNextJobNumber()
        Dim strUser As String = NewJob()
        Exec("INSERT INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Account_Type_For_Menu) VALUES (@p0, 'Declarant', 'CR1', 'MBX1', 'NEW', 'SPV1')", strUser)
        Exec("DELETE FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'NEW'")
        Exec("INSERT INTO ttec_sequence_number VALUES ('CR1', 'NEW', 'NEW', 5, 9999, 41, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, 0, 0, 0, @p0, @p0)", Date.Now.Date)
        Dim lstOpened As New List(Of Form)

        Using frm As New frmDeclarationEntryExplorer
            frm.DisplayCRNumber = "CR1"
            frm.DisplayUserID = strUser
            frm.DisplayMailboxID = "MBX1"
            frm.DisplayAccountType = "SPV1"
            frm.Bind_Controls()
            frm.Show()
            Dim tv As TreeView = Find(Of TreeView)(frm, "tviewDeclaration")
            tv.SelectedNode = tv.Nodes(0).Nodes(0)
            Dim lstMessages As List(Of String) = WithDialogs(Sub() Find(Of Button)(frm, "btnCreate").PerformClick(),
                                                             Sub(frmDialog)
                                                                 lstOpened.Add(frmDialog)
                                                                 frmDialog.Close()
                                                             End Sub)
            Assert.True(lstOpened.Count = 1, String.Join(" | ", lstMessages))
        End Using

        Dim strJob As String = Date.Now.ToString("yyyyMMdd") & "0042"
        Assert.Equal("frmInPaymentDeclaration", lstOpened(0).Name)
        Assert.Equal(42L, Scalar("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'NEW'"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM ttec_audit_trail WHERE User_ID = @p0 AND Action = @p1", strUser, "Created New IPTDEC Declaration : " & strJob))
    End Sub

End Class
