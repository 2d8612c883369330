Imports QuareVel.InNonPayment

Public Class PermitExplorerColumnTests

    ''' <summary>
    ''' The INPPMT explorer (the main window's LoadINPPmtExplorer) shows each received permit's
    ''' number in its Permit Number column and, in its Message Reference column, the job number of
    ''' the amendment received with it (InNonPaymentPermit.HeaderMessageReference).
    ''' </summary>
    <Fact>
    Public Sub ListsThePermitNumberAndMessageReferenceOfEachPermit()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        UpdateTests.SavePermit(strJob, "N" & Right(strJob, 10))
        Field("INSERT INTO TTEC_TED_AMENDMENT (Job_Number, CR_Number, User_ID, Number_Of_Amended_Fields) VALUES (@p0, @p1, @p2, 1)", strJob, CRNumber, UserID)

        Using frmExplorer As New frmInNonPaymentPermitExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = MailboxID
            frmExplorer.TaskName = "Edit"
            frmExplorer.DisplayAccountType = "SPV1"
            frmExplorer.Bind_Controls()
            frmExplorer.Show()
            Application.DoEvents()
            Dim rowPermit As DataGridViewRow = Find(Of DataGridView)(frmExplorer, "dgvInNonPaymentList").Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("JobNumber").Value) = strJob)
            Assert.Equal("N" & Right(strJob, 10), rowPermit.Cells("PermitNumber").Value)
            Assert.Equal(strJob, rowPermit.Cells("MessageReference").Value)
        End Using
    End Sub

End Class
