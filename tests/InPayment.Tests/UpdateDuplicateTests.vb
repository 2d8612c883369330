Imports QuareVel.InPaymentUpdate

''' <summary>
''' Duplicate in the update explorer (frmMain.LoadIPTUpdExplorer) on an amendment (IPTUPD) of a
''' received permit.
''' </summary>
Public Class UpdateDuplicateTests

    Private Shared Sub PressSave(ByVal frmUpdate As Form)
        CType(frmUpdate.Controls.Find("tsInPaymentUpdate", True)(0), ToolStrip).Items("tsbbtnSave").PerformClick()
    End Sub

    ''' <summary>
    ''' Duplicate copies the amendment under a new job number, for the same permit and amended
    ''' declaration, opens it as new and lists it beside the original.
    ''' </summary>
    <Fact>
    Public Sub DuplicateSavesACopyUnderANewJobNumber()
        EnsureAccount()
        Dim strPermitNumber As String = "D" & Date.Now.ToString("MMddHHmmss")
        Dim strPermitJob As String = PermitTests.ReceivePermit(strPermitNumber)
        Using frm As New frmInPaymentUpdateReference
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = "IPTMBX"
            frm.Bind_Controls()
            frm.Show()
            DeclarationTests.SelectJob(frm, "dgvInPaymentPermitList", strPermitJob)
            WithDialogs(Sub() Item(frm, "mnuDuplicate").PerformClick(), AddressOf PressSave)
        End Using
        Dim strJob As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber))

        Dim lstMessages, lstListed As List(Of String)
        Using frmExplorer As New frmInPaymentUpdateExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = "IPTMBX"
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            frmExplorer.Show()
            Application.DoEvents()
            DeclarationTests.SelectJob(frmExplorer, "dgvInPaymentUpdateList", strJob)
            lstMessages = WithDialogs(Sub() Item(frmExplorer, "mnuDuplicate").PerformClick(), AddressOf PressSave)
            lstListed = DeclarationTests.ListedJobs(frmExplorer, "dgvInPaymentUpdateList")
        End Using

        Assert.Equal(2L, CLng(Field("SELECT COUNT(*) FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber)))
        Dim strCopy As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0 AND Job_Number <> @p1", strPermitNumber, strJob))
        Assert.Contains(lstMessages, Function(m) m.Contains(strCopy & "/IPTUPD"))
        Assert.Equal(Field("SELECT Task_ID FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJob), Field("SELECT Task_ID FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strCopy))
        Assert.Contains(strJob, lstListed)
        Assert.Contains(strCopy, lstListed)
    End Sub

End Class
