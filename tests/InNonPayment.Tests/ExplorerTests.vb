Imports QuareVel.InNonPayment
Imports QuareVel.InNonPaymentUpdate

''' <summary>
''' The permit, declaration, update and update permit explorers, opened with the properties
''' frmMain's Load* methods set.
''' </summary>
Public Class ExplorerTests

    Private Shared Function GridJobs(ByVal frmExplorer As Form, ByVal strGrid As String) As List(Of String)
        Return Find(Of DataGridView)(frmExplorer, strGrid).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
    End Function

    Private Shared Sub SelectJob(ByVal frmExplorer As Form, ByVal strGrid As String, ByVal strJob As String)
        Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, strGrid)
        dgvList.CurrentCell = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strJob).Cells(0)
    End Sub

    ''' <summary>
    ''' Duplicate on a received permit opens a new declaration under a new job number that refers
    ''' back to the permit; saving it stores an INPDEC.
    ''' </summary>
    <Fact>
    Public Sub PermitExplorerDuplicatesAPermitIntoANewDeclaration()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        UpdateTests.SavePermit(strJob, "D" & Right(strJob, 10))

        WithDialogs(Sub()
                        Using frmExplorer As New frmInNonPaymentPermitExplorer
                            frmExplorer.DisplayCRNumber = CRNumber
                            frmExplorer.DisplayUserID = UserID
                            frmExplorer.DisplayMailboxID = MailboxID
                            frmExplorer.TaskName = "Edit"
                            frmExplorer.DisplayAccountType = "SPV1"
                            frmExplorer.Bind_Controls()
                            frmExplorer.Show()
                            Application.DoEvents()
                            SelectJob(frmExplorer, "dgvInNonPaymentList", strJob)
                            ' The seeded supervisor type holds the permit delete right.
                            Assert.True(MenuItem(frmExplorer, "ContextMenuStrip1", "DeleteToolStripMenuItem").Enabled)
                            MenuItem(frmExplorer, "ContextMenuStrip1", "mnuDuplicate").PerformClick()
                        End Using
                    End Sub,
                    Sub(frmDeclaration)
                        Find(Of TabControl)(frmDeclaration, "tabInNonPayment").SelectedIndex = 7
                        Click(Find(Of CheckBox)(frmDeclaration, "cbxConfirmDeclaration"))
                        Find(Of ToolStrip)(frmDeclaration, "tsInNonPayment").Items("tsbtnSave").PerformClick()
                    End Sub, "continue duplicating")

        Assert.Equal("INPDEC", Field("SELECT m.Message_Type FROM TTEC_TED_TRADENET_MESSAGE m JOIN TTEC_TED_HEADER h ON h.Job_Number = m.Job_Number AND h.CR_Number = m.CR_Number WHERE h.Message_Reference = @p0", strJob))
    End Sub

    <Fact>
    Public Sub DeclarationExplorerDeletesTheSelectedDeclaration()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        DeclarationTests.SaveNewDeclaration(strJob, False)

        WithDialogs(Sub()
                        Using frmExplorer As New frmInNonPaymentExplorer
                            frmExplorer.DisplayCRNumber = CRNumber
                            frmExplorer.DisplayUserID = UserID
                            frmExplorer.DisplayMailboxID = MailboxID
                            frmExplorer.TaskName = "Edit"
                            frmExplorer.Bind_Controls()
                            frmExplorer.Show()
                            Application.DoEvents()
                            SelectJob(frmExplorer, "dgvInNonPaymentList", strJob)
                            MenuItem(frmExplorer, "ContextMenuStrip1", "DeleteToolStripMenuItem").PerformClick()
                            Assert.DoesNotContain(strJob, GridJobs(frmExplorer, "dgvInNonPaymentList"))
                        End Using
                    End Sub)

        Assert.Equal(0L, CLng(Field("SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJob)))
    End Sub

    <Fact>
    Public Sub UpdatePermitExplorerListsTheReceivedUpdatePermits()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        UpdateTests.SaveUpdatePermit(strJob, "L" & Right(strJob, 10), 1)

        WithDialogs(Sub()
                        Using frmExplorer As New frmInNonPaymentUpdatePermitExplorer
                            frmExplorer.DisplayCRNumber = CRNumber
                            frmExplorer.DisplayUserID = UserID
                            frmExplorer.DisplayMailboxID = MailboxID
                            frmExplorer.TaskName = "Edit"
                            frmExplorer.Bind_Controls()
                            frmExplorer.Show()
                            Application.DoEvents()
                            Assert.Contains(strJob, GridJobs(frmExplorer, "dgvInNonPaymentUpdatePermitList"))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub UpdateExplorerListsTheSavedAmendment()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Dim strPermitNumber As String = "E" & Right(strJob, 10)
        UpdateTests.SavePermit(strJob, strPermitNumber)
        UpdateTests.AmendFrom("INPPMT", strJob)
        Dim strAmendment As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber))

        WithDialogs(Sub()
                        Using frmExplorer As frmInNonPaymentUpdateExplorer = OpenUpdateExplorer()
                            Assert.Contains(strAmendment, GridJobs(frmExplorer, "dgvInNonPaymentUpdateList"))
                        End Using
                    End Sub)
    End Sub

    ''' <summary>A search for the first listed amendment's job number counts that row.</summary>
    <Fact>
    Public Sub UpdateExplorerSearchCountsAMatchInTheFirstRow()
        EnsureAccount()
        Dim objUpdate As New QuareVel.UC.InNonPaymentUpdate(DeclarationTests.NewJobNumber(), CRNumber, UserID, "INPUPD")
        objUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"
        objUpdate.InNonPayment.TradeNetMessage.DateCreated = Date.Now
        objUpdate.Save()

        WithDialogs(Sub()
                        Using frmExplorer As frmInNonPaymentUpdateExplorer = OpenUpdateExplorer()
                            Dim Member As Func(Of String, Object) = Function(strName) frmExplorer.GetType().GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmExplorer)
                            CType(Member("tspFind"), ToolStripItem).Text = GridJobs(frmExplorer, "dgvInNonPaymentUpdateList")(0)
                            CType(Member("btnSearch"), ToolStripItem).PerformClick()
                            Assert.Equal("There were 1 record(s) found.", CType(Member("lblTotalMatch"), Label).Text)
                        End Using
                    End Sub)
    End Sub

End Class
