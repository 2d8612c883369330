Imports QuareVel.InPayment
Imports QuareVel.InPaymentUpdate

''' <summary>
''' Delete in the explorers that open on a list with no folder chosen in their tree (under Mono no
''' tree node is selected then): the list is read again without the deleted job.
''' </summary>
Public Class ExplorerDeleteTests

    ''' <summary>
    ''' Shows the explorer as frmMain opens it, deletes strDeleted through its Delete entry and
    ''' returns the jobs listed after the form's timers have run.
    ''' </summary>
    Private Shared Function ListedAfterDelete(ByVal frm As Form, ByVal strGrid As String, ByVal strDeleted As String) As List(Of String)
        WithDialogs(Sub()
                        frm.Show()
                        Application.DoEvents()
                        DeclarationTests.SelectJob(frm, strGrid, strDeleted)
                        Item(frm, "DeleteToolStripMenuItem").PerformClick()
                        For intTick As Integer = 1 To 5
                            Threading.Thread.Sleep(50)
                            Application.DoEvents()
                        Next
                    End Sub)
        Return DeclarationTests.ListedJobs(frm, strGrid)
    End Function

    ''' <summary>The IPTPMT explorer (frmMain.LoadIPTPmtExplorer), two permits received.</summary>
    <Fact>
    Public Sub PermitExplorerListsTheOtherPermitOnly()
        EnsureAccount()
        Dim strKept As String = PermitTests.ReceivePermit("K" & Date.Now.ToString("MMddHHmmss"))
        Dim strDeleted As String = PermitTests.ReceivePermit("X" & Date.Now.ToString("MMddHHmmss"))
        Using frm As New frmInPaymentPermitExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = "IPTMBX"
            frm.TaskName = "Edit"
            frm.DisplayAccountType = "SPV1"
            frm.Bind_Controls()
            Dim lstListed As List(Of String) = ListedAfterDelete(frm, "dgvInPaymentList", strDeleted)
            Assert.DoesNotContain(strDeleted, lstListed)
            Assert.Contains(strKept, lstListed)
        End Using
    End Sub

    ''' <summary>The IPTUPD explorer (frmMain.LoadIPTUpdExplorer), two amendments saved.</summary>
    <Fact>
    Public Sub UpdateExplorerListsTheOtherAmendmentOnly()
        EnsureAccount()
        Dim astrJobs(1) As String
        For intJob As Integer = 0 To 1
            astrJobs(intJob) = DeclarationTests.NewJobNumber()
            Dim objUpdate As New QuareVel.UC.InPaymentUpdate(astrJobs(intJob), CRNumber, UserID, "IPTUPD")
            objUpdate.InPayment.TradeNetMessage.DateCreated = Date.Now
            objUpdate.InPaymentUpdate.UpdateIndicatorCode = "AME"
            objUpdate.Save()
        Next
        Using frm As New frmInPaymentUpdateExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = "IPTMBX"
            frm.TaskName = "Edit"
            frm.Bind_Controls()
            Dim lstListed As List(Of String) = ListedAfterDelete(frm, "dgvInPaymentUpdateList", astrJobs(1))
            Assert.DoesNotContain(astrJobs(1), lstListed)
            Assert.Contains(astrJobs(0), lstListed)
        End Using
    End Sub

End Class
