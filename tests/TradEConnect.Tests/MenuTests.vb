''' <summary>
''' The menu's dispatch to the declaration screens, with the job number drawn from the account's
''' sequence range.
''' </summary>
Partial Public Class StartTests

    <Fact>
    Public Sub MenuOpensANewDeclarationUnderTheNextJobNumberOfTheDay()
        Field("UPDATE ttec_account SET CR_Number = @p0, Mailbox_ID = 'MBX0012345', Mailbox_Type_For_Sequence = 'GEN' WHERE User_ID = 'SUPER'", "199912345A")
        Field("DELETE FROM ttec_sequence_number")
        Field("DELETE FROM ttec_audit_trail WHERE Action LIKE 'Created New IPTDEC%'")
        ' Six job numbers were drawn today already.
        Field("INSERT INTO ttec_sequence_number VALUES (@p0, 'A1', 'GEN', 1, 9999, 6, @p1, 0, 0, 0, NULL, 0, 0, 0, NULL, 0, 0, 0, NULL, 0, 0, 0, NULL, NULL)", "199912345A", Date.Now.Date)
        Dim strJobNumber As String = Date.Now.ToString("yyyyMMdd") & "0007"

        Dim frm As New frmMain
        Dim strOpened As String = ""
        Dim tmrDialogs As Timer = StartDialogs(Function(frmOpen)
                                                   If TypeOf frmOpen Is QuareVel.InPayment.frmInPaymentDeclaration AndAlso strOpened = "" Then
                                                       strOpened = frmOpen.Text
                                                       frm.BeginInvoke(Sub() frmOpen.Close())
                                                       Return True
                                                   ElseIf frmOpen.GetType().Name = "MessageBoxForm" Then
                                                       ' The prompt to save before leaving: No.
                                                       frmOpen.DialogResult = DialogResult.No
                                                       Return True
                                                   End If
                                                   Return False
                                               End Function)
        frm.Show()
        frm.Menu.MenuItems(1).MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = "&IPTDEC - In Payment Declaration").PerformClick()
        tmrDialogs.Stop()
        ' Closing would end the application (frmMain_FormClosed), and the other tests run in it.
        frm.Dispose()

        Assert.NotEqual("", strOpened)
        Assert.Equal(7L, Field("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Sequence_Range_Type = 'GEN'"))
        Assert.Equal(1L, Field("SELECT COUNT(*) FROM ttec_audit_trail WHERE Action = @p0", "Created New IPTDEC Declaration : " & strJobNumber))
    End Sub

    ''' <summary>
    ''' An account's block (here 1 to 500) that has given out its last number today gives no more:
    ''' the next would belong to the block after it.
    ''' </summary>
    <Fact>
    Public Sub DashboardGivesNoJobNumberPastTheEndOfTheSequenceBlock()
        Field("UPDATE ttec_account SET CR_Number = @p0, Mailbox_ID = 'MBX0012345', Mailbox_Type_For_Sequence = 'GEN' WHERE User_ID = 'SUPER'", "199912345A")
        Field("DELETE FROM ttec_sequence_number")
        Field("INSERT INTO ttec_sequence_number VALUES (@p0, 'A1', 'GEN', 1, 500, 500, @p1, 0, 0, 0, NULL, 0, 0, 0, NULL, 0, 0, 0, NULL, 0, 0, 0, NULL, NULL)", "199912345A", Date.Now.Date)

        TradEConnectUC.AppPublicVariables.pstrCRNumber = "199912345A"
        TradEConnectUC.AppPublicVariables.pstrUserID = "SUPER"

        ' The dashboard's Declaration Entry menu: New Declaration > In Payment.
        Dim strOpened As String = ""
        Using pnl As New pnlMain
            Dim mnuIPTDEC As ToolStripItem = CType(pnl.Controls.Find("lblDeclarationEntry", True)(0).ContextMenuStrip.Items("NewDeclarationToolStripMenuItem"), ToolStripMenuItem).DropDownItems("IPTDEC")
            Dim tmrDialogs As Timer = StartDialogs(Function(frmOpen)
                                                       If TypeOf frmOpen Is QuareVel.InPayment.frmInPaymentDeclaration AndAlso strOpened = "" Then
                                                           strOpened = frmOpen.Text
                                                           frmOpen.BeginInvoke(Sub() frmOpen.Close())
                                                           Return True
                                                       ElseIf frmOpen.GetType().Name = "MessageBoxForm" Then
                                                           frmOpen.DialogResult = DialogResult.No
                                                           Return True
                                                       End If
                                                       Return False
                                                   End Function)
            mnuIPTDEC.PerformClick()
            tmrDialogs.Stop()
        End Using

        Assert.Equal("", strOpened)
        Assert.Equal(500L, Field("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Sequence_Range_Type = 'GEN'"))
    End Sub

    ''' <summary>
    ''' An account whose In Payment amendment-and-refund menu row is disabled finds the dashboard's
    ''' Update Permit > Amendment Refund item disabled too, and its cancellation item left as it was.
    ''' </summary>
    <Fact>
    Public Sub DisabledAmendmentAndRefundRowDisablesTheDashboardsAmendmentAndRefundItem()
        Field("DELETE FROM ttec_menu WHERE Menu_ID = 220")
        Field("INSERT INTO ttec_menu (Account_Type, Menu_ID, Menu_Under_ID, Menu_Order, Menu_Caption, Menu_Name, Description, Enabled, Group_Number, Got_Access, For_User_Maintenance) " &
              "VALUES ('SPV1', 220, 206, 10, '&IPTUPD - In Payment Permit Amendment and Refund', 'mnuAmendmentRefundIPTUPD', 'Amendment and Refund - In Payment Permit', 0, 2, 1, 1)")
        Dim frm As New frmMain
        Try
            Dim tmrDialogs As Timer = StartDialogs()
            frm.Show()
            tmrDialogs.Stop()

            Dim mnuUpdate As ToolStripMenuItem = CType(frm.Controls.Find("lblDeclarationEntry", True)(0).ContextMenuStrip.Items("UpdatePermitToolStripMenuItem"), ToolStripMenuItem)
            Dim mnuAmendRefund As ToolStripItem = CType(mnuUpdate.DropDownItems("AmendmentRefundToolStripMenuItem"), ToolStripMenuItem).DropDownItems("InPaymentAmendmentAndRefundToolStripMenuItem")
            Dim mnuCancel As ToolStripItem = CType(mnuUpdate.DropDownItems("CancellationToolStripMenuItem"), ToolStripMenuItem).DropDownItems("CancellationIPTUPDToolStripMenuItem")
            Assert.False(mnuAmendRefund.Enabled)
            Assert.True(mnuCancel.Enabled)
            Assert.Equal("IPTUPD - In Payment Cancellation", mnuCancel.Text)
        Finally
            frm.Dispose()
            Field("DELETE FROM ttec_menu WHERE Menu_ID = 220")
        End Try
    End Sub

End Class
