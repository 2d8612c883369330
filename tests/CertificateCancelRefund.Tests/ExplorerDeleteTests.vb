Imports QuareVel.CertificateOfOrigin

''' <summary>
''' Delete in the certificate of origin explorers, which open on a list with no folder chosen in
''' their tree (under Mono no tree node is selected then): the list is read again without the
''' deleted job.
''' </summary>
Public Class ExplorerDeleteTests

    ''' <summary>
    ''' Shows the explorer as frmMain opens it, deletes strDeleted through its Delete entry and
    ''' returns the grid after the form's timers have run, with the message boxes shown.
    ''' </summary>
    Private Shared Function GridAfterDelete(ByVal frm As Form, ByVal strDeleted As String, ByVal lstMessages As List(Of String)) As DataGridView
        Dim dgvList As DataGridView = Find(Of DataGridView)(frm, "dgvCertificateOfOriginList")
        lstMessages.AddRange(WithDialogs(Sub()
                                             frm.Show()
                                             Application.DoEvents()
                                             Dim rowJob As DataGridViewRow = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strDeleted)
                                             dgvList.ClearSelection()
                                             dgvList.CurrentCell = rowJob.Cells(0)
                                             rowJob.Selected = True
                                             CType(frm.GetType().GetProperty("DeleteToolStripMenuItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm), ToolStripItem).PerformClick()
                                             For intTick As Integer = 1 To 5
                                                 Threading.Thread.Sleep(50)
                                                 Application.DoEvents()
                                             Next
                                         End Sub))
        Return dgvList
    End Function

    Private Shared Function Listed(ByVal dgvList As DataGridView) As List(Of String)
        Return dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
    End Function

    ''' <summary>The COODEC explorer (frmMain.LoadCOODecExplorer), two declarations saved.</summary>
    <Fact>
    Public Sub DeclarationExplorerListsTheOtherDeclarationOnly()
        EnsureAccount()
        Dim astrJobs() As String = {NewJobNumber("E"), NewJobNumber("E")}
        For Each strJob As String In astrJobs
            Dim objDeclaration As New QuareVel.UC.CertificateOfOrigin(strJob, CRNumber, UserID)
            objDeclaration.TradeNetMessage.MessageType = "COODEC"
            objDeclaration.TradeNetMessage.MessageStatus = "I"
            objDeclaration.TradeNetMessage.DateCreated = Date.Now
            objDeclaration.Header.MessageType = "COODEC"
            objDeclaration.Save()
        Next
        Using frm As New frmCertificateOfOriginExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = MailboxID
            frm.TaskName = "Edit"
            frm.Bind_Controls()
            Dim lstListed As List(Of String) = Listed(GridAfterDelete(frm, astrJobs(1), New List(Of String)))
            Assert.DoesNotContain(astrJobs(1), lstListed)
            Assert.Contains(astrJobs(0), lstListed)
        End Using
    End Sub

    ''' <summary>
    ''' The COODCI explorer (frmMain.LoadCOODciExplorer), two permits received: each is listed with
    ''' its permit number and message reference, and Delete takes one off the list.
    ''' </summary>
    <Fact>
    Public Sub PermitExplorerListsThePermitsAndTheOtherOneAfterDelete()
        EnsureAccount()
        Dim astrJobs() As String = {NewJobNumber("P"), NewJobNumber("P")}
        For Each strJob As String In astrJobs
            Dim objPermit As New QuareVel.UC.CertificateOfOrigin(strJob, CRNumber, UserID, "COODCI")
            objPermit.TradeNetMessage.MessageType = "COODCI"
            objPermit.TradeNetMessage.MessageStatus = "R"
            objPermit.TradeNetMessage.DateReceived = Date.Now
            objPermit.Header.MessageType = "COODCI"
            objPermit.Header.MessageReference = "R" & strJob
            objPermit.Save()
            Dim objNumber As New QuareVel.UC.Permit With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID}
            objNumber.PermitNumber = "N" & Right(strJob, 10)
            objNumber.PermitApprovalDate = Date.Now
            objNumber.Save()
        Next
        Using frm As New frmCertificateOfOriginApprovalExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = MailboxID
            frm.TaskName = "Edit"
            frm.DisplayAccountType = "SPV1"
            frm.Bind_Controls()
            Dim lstMessages As New List(Of String)
            Dim dgvList As DataGridView = GridAfterDelete(frm, astrJobs(1), lstMessages)
            Dim rowKept As DataGridViewRow = dgvList.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = astrJobs(0))
            Assert.Equal("N" & Right(astrJobs(0), 10), rowKept.Cells("Permit_Number").Value)
            Assert.Equal("R" & astrJobs(0), rowKept.Cells("Message_Reference").Value)
            Assert.DoesNotContain(astrJobs(1), Listed(dgvList))
            Assert.DoesNotContain(lstMessages, Function(m) m.Contains("Error"))
        End Using
    End Sub

End Class
