Imports QuareVel.InNonPayment
Imports QuareVel.InNonPaymentUpdate

''' <summary>
''' Delete in the explorers that open on a list with no folder chosen in their tree (under Mono no
''' tree node is selected then): the list is read again without the deleted job.
''' </summary>
Public Class ExplorerDeleteTests

    ''' <summary>
    ''' Shows the explorer as frmMain opens it, deletes strDeleted through its Delete entry (the
    ''' prompt answered Yes, or No when strAnswerNoTo is given) and returns the jobs listed after
    ''' the form's timers have run.
    ''' </summary>
    Private Shared Function ListedAfterDelete(ByVal frm As Form, ByVal strGrid As String, ByVal strDeleted As String, Optional ByVal strAnswerNoTo As String = Nothing) As List(Of String)
        Dim dgvList As DataGridView = Find(Of DataGridView)(frm, strGrid)
        WithDialogs(Sub()
                        frm.Show()
                        Application.DoEvents()
                        Dim rowJob As DataGridViewRow = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strDeleted)
                        dgvList.ClearSelection()
                        dgvList.CurrentCell = rowJob.Cells(0)
                        rowJob.Selected = True
                        MenuItem(frm, "ContextMenuStrip1", "DeleteToolStripMenuItem").PerformClick()
                        For intTick As Integer = 1 To 5
                            Threading.Thread.Sleep(50)
                            Application.DoEvents()
                        Next
                    End Sub, strAnswerNoTo:=strAnswerNoTo)
        Return dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
    End Function

    ''' <summary>The INPPMT explorer (frmMain.LoadINPPmtExplorer), two permits received.</summary>
    <Fact>
    Public Sub PermitExplorerListsTheOtherPermitOnly()
        EnsureAccount()
        Dim astrJobs() As String = {DeclarationTests.NewJobNumber(), DeclarationTests.NewJobNumber()}
        For Each strJob As String In astrJobs
            UpdateTests.SavePermit(strJob, "R" & Right(strJob, 10))
        Next
        Using frm As New frmInNonPaymentPermitExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = MailboxID
            frm.TaskName = "Edit"
            frm.DisplayAccountType = "SPV1"
            frm.Bind_Controls()
            Dim lstListed As List(Of String) = ListedAfterDelete(frm, "dgvInNonPaymentList", astrJobs(1))
            Assert.DoesNotContain(astrJobs(1), lstListed)
            Assert.Contains(astrJobs(0), lstListed)
        End Using
    End Sub

    ''' <summary>The INPUPD explorer (frmMain.LoadINPUpdExplorer), two amendments saved.</summary>
    <Fact>
    Public Sub UpdateExplorerListsTheOtherAmendmentOnly()
        EnsureAccount()
        Dim astrJobs() As String = {DeclarationTests.NewJobNumber(), DeclarationTests.NewJobNumber()}
        For Each strJob As String In astrJobs
            Dim objUpdate As New QuareVel.UC.InNonPaymentUpdate(strJob, CRNumber, UserID, "INPUPD")
            objUpdate.InNonPayment.TradeNetMessage.MessageType = "INPUPD"
            objUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"
            objUpdate.InNonPayment.TradeNetMessage.DateCreated = Date.Now
            objUpdate.InNonPaymentUpdate.UpdateIndicatorCode = "AME"
            objUpdate.Save()
        Next
        Using frm As New frmInNonPaymentUpdateExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = MailboxID
            frm.TaskName = "Edit"
            frm.Bind_Controls()
            Dim lstListed As List(Of String) = ListedAfterDelete(frm, "dgvInNonPaymentUpdateList", astrJobs(1))
            Assert.DoesNotContain(astrJobs(1), lstListed)
            Assert.Contains(astrJobs(0), lstListed)
        End Using
    End Sub

    ''' <summary>
    ''' The INPPMT explorer's Delete answered No: the permit stays listed and every connection
    ''' opened meanwhile is closed again.
    ''' </summary>
    <Fact>
    Public Sub PermitExplorerDeleteAnsweredNoClosesItsConnection()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        UpdateTests.SavePermit(strJob, "R" & Right(strJob, 10))
        Dim lstOpen As New List(Of Object)
        Dim objChanged As System.Data.SQLite.SQLiteConnectionEventHandler =
            Sub(sender, e)
                If e.EventType = System.Data.SQLite.SQLiteConnectionEventType.Opened Then lstOpen.Add(sender)
                If e.EventType = System.Data.SQLite.SQLiteConnectionEventType.Closed Then lstOpen.Remove(sender)
            End Sub
        Using frm As New frmInNonPaymentPermitExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = MailboxID
            frm.TaskName = "Edit"
            frm.DisplayAccountType = "SPV1"
            frm.Bind_Controls()
            AddHandler System.Data.SQLite.SQLiteConnection.Changed, objChanged
            Try
                Assert.Contains(strJob, ListedAfterDelete(frm, "dgvInNonPaymentList", strJob, "delete"))
            Finally
                RemoveHandler System.Data.SQLite.SQLiteConnection.Changed, objChanged
            End Try
        End Using
        Assert.Empty(lstOpen)
    End Sub

End Class
