Imports QuareVel.InPayment
Imports QuareVel.InPaymentUpdate

''' <summary>
''' Received In Payment permits: the permit explorer (frmMain.LoadIPTPmtExplorer) and the
''' amendment (IPTUPD) of frmMain.LoadAmendmentIPTUPD and LoadIPTUpdExplorer.
''' </summary>
Public Class PermitTests

    ''' <summary>
    ''' A permit as the communication screens store one that Customs approved: the declaration
    ''' under message type IPTPMT and its permit number.
    ''' </summary>
    Friend Shared Function ReceivePermit(ByVal strPermitNumber As String) As String
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Dim objDeclaration As New QuareVel.UC.InPayment(strJob, CRNumber, UserID, "IPTPMT")
        objDeclaration.TradeNetMessage.MessageType = "IPTPMT"
        objDeclaration.TradeNetMessage.MessageStatus = "R"
        objDeclaration.Header.MessageType = "IPTPMT"
        objDeclaration.Header.DeclarationType = "ORD"
        objDeclaration.Save()
        Dim objPermit As New QuareVel.UC.Permit
        objPermit.JobNumber = strJob
        objPermit.CRNumber = CRNumber
        objPermit.UserID = UserID
        objPermit.PermitNumber = strPermitNumber
        objPermit.PermitApprovalDate = Date.Now
        objPermit.Save()
        Return strJob
    End Function

    <Fact>
    Public Sub PermitExplorerDuplicatesAReceivedPermitIntoANewDeclaration()
        EnsureAccount()
        Dim strPermitJob As String = ReceivePermit("P" & Date.Now.ToString("MMddHHmmss"))
        Dim frm As New frmInPaymentPermitExplorer
        frm.DisplayCRNumber = CRNumber
        frm.DisplayUserID = UserID
        frm.DisplayMailboxID = "IPTMBX"
        frm.TaskName = "Edit"
        frm.DisplayAccountType = "SPV1"
        frm.Bind_Controls()
        WithDialogs(Sub() frm.Show())
        Assert.Contains(strPermitJob, DeclarationTests.ListedJobs(frm, "dgvInPaymentList"))

        DeclarationTests.SelectJob(frm, "dgvInPaymentList", strPermitJob)
        WithDialogs(Sub() Item(frm, "DuplicateToolStripMenuItem").PerformClick(), Sub(frmDeclaration) DeclarationTests.PressSave(frmDeclaration), "continue duplicating")
        frm.Close()

        Dim strCopy As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_HEADER WHERE Message_Reference = @p0 AND Job_Number <> @p0", strPermitJob))
        Assert.NotNull(strCopy)
        Assert.Equal("IPTDEC", Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strCopy))
    End Sub

    <Fact>
    Public Sub AmendingAPermitSavesAnUpdateDeclarationThatTheUpdateExplorerLists()
        EnsureAccount()
        Dim strPermitNumber As String = "A" & Date.Now.ToString("MMddHHmmss")
        Dim strPermitJob As String = ReceivePermit(strPermitNumber)

        Dim frm As New frmInPaymentUpdateReference
        frm.DisplayCRNumber = CRNumber
        frm.DisplayUserID = UserID
        frm.DisplayMailboxID = "IPTMBX"
        frm.Bind_Controls()
        frm.Show()
        Assert.Contains(strPermitJob, DeclarationTests.ListedJobs(frm, "dgvInPaymentPermitList"))
        DeclarationTests.SelectJob(frm, "dgvInPaymentPermitList", strPermitJob)
        Dim lstMessages As List(Of String) = WithDialogs(Sub() Item(frm, "mnuDuplicate").PerformClick(),
                                                         Sub(frmUpdate)
                                                             CType(frmUpdate.Controls.Find("tsInPaymentUpdate", True)(0), ToolStrip).Items("tsbbtnSave").PerformClick()
                                                         End Sub)
        frm.Close()

        Dim strUpdateJob As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber))
        Assert.NotNull(strUpdateJob)
        Assert.Equal("IPTUPD", Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strUpdateJob))
        Assert.Equal("ORD", Field("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strUpdateJob))
        Assert.Contains(lstMessages, Function(m) m.Contains("Partial Saved Successful   " & strUpdateJob & "/IPTUPD"))

        Dim frmExplorer As New frmInPaymentUpdateExplorer
        frmExplorer.DisplayCRNumber = CRNumber
        frmExplorer.DisplayUserID = UserID
        frmExplorer.DisplayMailboxID = "IPTMBX"
        frmExplorer.TaskName = "Edit"
        frmExplorer.Bind_Controls()
        frmExplorer.Show()
        Assert.Contains(strUpdateJob, DeclarationTests.ListedJobs(frmExplorer, "dgvInPaymentUpdateList"))
        ' The Permit Number column shows the permit that the update amends.
        Assert.Equal(strPermitNumber, CStr(CType(frmExplorer.Controls.Find("dgvInPaymentUpdateList", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Job_Number").Value) = strUpdateJob).Cells("Permit_Number").Value))
        frmExplorer.Close()
    End Sub

End Class
