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
    ''' declaration, opens it as new and lists it beside the original; the permit's customs
    ''' procedure code stays with the amendment and goes with the copy, each under its own job.
    ''' </summary>
    <Fact>
    Public Sub DuplicateSavesACopyUnderANewJobNumber()
        EnsureAccount()
        Dim strPermitNumber As String = "D" & Date.Now.ToString("MMddHHmmss")
        Dim strPermitJob As String = PermitTests.ReceivePermit(strPermitNumber)
        Dim objCode As New QuareVel.UC.HeaderCustomsProcedureCode With {.JobNumber = strPermitJob, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1, .CustomsProcedureShortCode = "IPTCPC1", .CustomsProcedureCode = "C4000", .AdditionalProcedureCode = "A01", .Description = "RELEASE"}
        objCode.HeaderCustomsProcessingCodes.Add(New QuareVel.UC.HeaderCustomsProcessingCode With {.JobNumber = strPermitJob, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1, .CustomsProcedureCode = "C4000", .AdditionalSequenceNumber = 1, .ProcessingCodeOne = "PC1"})
        objCode.Save()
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
        For Each strEach As String In {strJob, strCopy}
            Assert.Equal("1:C4000:PC1", Field("SELECT group_concat(p.Sequence_Number || ':' || p.CustomsProcedureCode || ':' || Processing_Code_One) FROM TTEC_TED_HEADER_CUSTOMS_PROCEDURE_CODE p JOIN TTEC_TED_HEADER_CUSTOMS_PROCESSING_CODE c USING (Job_Number, Sequence_Number) WHERE Job_Number = @p0", strEach))
        Next
    End Sub

End Class
