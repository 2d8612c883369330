Imports QuareVel.InNonPayment

Public Class PermitExplorerColumnTests

    ''' <summary>
    ''' The INPPMT explorer (the main window's LoadINPPmtExplorer) shows each received permit's
    ''' number in its Permit Number column.
    ''' </summary>
    <Fact>
    Public Sub ListsThePermitNumberOfEachPermit()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        UpdateTests.SavePermit(strJob, "N" & Right(strJob, 10))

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
        End Using
    End Sub

End Class
