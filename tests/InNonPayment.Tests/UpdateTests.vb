Imports QuareVel.InNonPaymentUpdate

''' <summary>
''' Amendments (INPUPD) started from frmInNonPaymentUpdateReference as frmMain.LoadAmendmentINPUPD
''' opens it, from a permit (INPPMT) or from an update permit (INPUPT).
''' </summary>
Public Class UpdateTests

    ''' <summary>A permit received for a complete declaration, approved an hour ago.</summary>
    Friend Shared Sub SavePermit(ByVal strJob As String, ByVal strPermitNumber As String)
        Dim objPermit As New QuareVel.UC.InNonPaymentPermit(strJob, CRNumber, UserID, "INPPMT")
        objPermit.InNonPayment.TradeNetMessage.MessageStatus = "R"
        DeclarationTests.FillComplete(objPermit.InNonPayment)
        objPermit.Permit.PermitNumber = strPermitNumber
        objPermit.Permit.PermitApprovalDate = Date.Now.AddHours(-1)
        objPermit.Save()
    End Sub

    ''' <summary>An amendment update permit received with the given request number.</summary>
    Friend Shared Sub SaveUpdatePermit(ByVal strJob As String, ByVal strPermitNumber As String, ByVal intRequestNumber As Integer)
        Dim objPermit As New QuareVel.UC.InNonPaymentUpdatePermit(strJob, CRNumber, UserID, "INPUPT")
        objPermit.InNonPayment.TradeNetMessage.MessageStatus = "R"
        DeclarationTests.FillComplete(objPermit.InNonPayment)
        objPermit.UpdateInNonPayment.UpdateIndicatorCode = "AME"
        objPermit.UpdateInNonPayment.UpdatePermitNumber = strPermitNumber
        objPermit.UpdateInNonPayment.UpdateRequestNumber = intRequestNumber
        objPermit.Permit.PermitNumber = strPermitNumber
        objPermit.Permit.PermitApprovalDate = Date.Now.AddHours(-1)
        objPermit.Save()
    End Sub

    Friend Shared Function OpenReference() As frmInNonPaymentUpdateReference
        Dim frmReference As New frmInNonPaymentUpdateReference
        frmReference.DisplayCRNumber = CRNumber
        frmReference.DisplayUserID = UserID
        frmReference.DisplayMailboxID = MailboxID
        frmReference.Bind_Controls()
        frmReference.Show()
        Application.DoEvents()
        Return frmReference
    End Function

    ''' <summary>
    ''' Double-clicks the permit in the reference list's folder, then, in the amendment form it opens,
    ''' ticks the declaration on the Summary tab and saves; returns the message boxes shown.
    ''' </summary>
    Friend Shared Function AmendFrom(ByVal strFolder As String, ByVal strPermitJob As String) As List(Of String)
        Dim lstMessages = WithDialogs(Sub()
                                          Using frmReference As frmInNonPaymentUpdateReference = OpenReference()
                                              frmReference.tviewInNonPaymentPermit_Select(strFolder)
                                              Dim dgvPermits As DataGridView = Find(Of DataGridView)(frmReference, "dgvInNonPaymentPermitList")
                                              Dim dgvRow As DataGridViewRow = dgvPermits.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Job_Number").Value) = strPermitJob)
                                              dgvPermits.CurrentCell = dgvRow.Cells(0)
                                              DoubleClick(dgvPermits)
                                          End Using
                                      End Sub,
                                      Sub(frmAmendment)
                                          Find(Of TabControl)(frmAmendment, "tabInNonPaymentUpdate").SelectedIndex = 8
                                          Click(Find(Of CheckBox)(frmAmendment, "cbxConfirmDeclaration"))
                                          Find(Of ToolStrip)(frmAmendment, "tsInNonPaymentUpdate").Items("tsbtnSave").PerformClick()
                                      End Sub)
        Return lstMessages
    End Function

    ''' <summary>The request numbers of the amendments (INPUPD) saved for the permit number.</summary>
    Private Shared Function AmendmentRequests(ByVal strPermitNumber As String) As String
        Return Convert.ToString(Field("SELECT group_concat(u.Update_Request_Number) FROM TTEC_TED_UPDATE u JOIN TTEC_TED_TRADENET_MESSAGE m ON m.Job_Number = u.Job_Number AND m.CR_Number = u.CR_Number " &
                                      "WHERE m.Message_Type = 'INPUPD' AND u.Update_Indicator_Code = 'AME' AND u.Update_Permit_Number = @p0", strPermitNumber))
    End Function

    <Fact>
    Public Sub AmendmentOfAPermitIsTheFirstRequest()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Dim strPermitNumber As String = "P" & Right(strJob, 10)
        SavePermit(strJob, strPermitNumber)

        Dim lstMessages = AmendFrom("INPPMT", strJob)

        Assert.Contains(lstMessages, Function(s) s.Contains("/INPUPD."))
        Assert.Equal("1", AmendmentRequests(strPermitNumber))
    End Sub

    <Fact>
    Public Sub AmendmentOfAnUpdatePermitIsTheNextRequest()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Dim strPermitNumber As String = "U" & Right(strJob, 10)
        SaveUpdatePermit(strJob, strPermitNumber, 2)

        AmendFrom("INPUPT", strJob)

        Assert.Equal("3", AmendmentRequests(strPermitNumber))
    End Sub

    ''' <summary>
    ''' Each date picker limits the other, so a Date From after Date To is refused and the range
    ''' the permits are read for stays as it was.
    ''' </summary>
    <Fact>
    Public Sub ReferenceRefusesDateFromAfterDateTo()
        WithDialogs(Sub()
                        Using frmReference As frmInNonPaymentUpdateReference = OpenReference()
                            Dim dtpFrom As DateTimePicker = Find(Of DateTimePicker)(frmReference, "dtpDateFrom")
                            Dim dteTo As Date = Find(Of DateTimePicker)(frmReference, "dtpDateTo").Value
                            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() dtpFrom.Value = dteTo.AddDays(2))
                            Assert.True(dtpFrom.Value <= dteTo)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' A search of the reference list counts every matching row, the first one too, and Find Next
    ''' walks the matches in order and starts over after the last.
    ''' </summary>
    <Fact>
    Public Sub ReferenceSearchCountsTheFirstRowAndFindNextWalksEveryMatch()
        EnsureAccount()
        SavePermit(DeclarationTests.NewJobNumber(), "S" & Right(DeclarationTests.NewJobNumber(), 10))
        SavePermit(DeclarationTests.NewJobNumber(), "S" & Right(DeclarationTests.NewJobNumber(), 10))
        WithDialogs(Sub()
                        Using frmReference As frmInNonPaymentUpdateReference = OpenReference()
                            frmReference.tviewInNonPaymentPermit_Select("INPPMT")
                            Dim dgvPermits As DataGridView = Find(Of DataGridView)(frmReference, "dgvInNonPaymentPermitList")
                            Dim bnPermits As BindingNavigator = Find(Of BindingNavigator)(frmReference, "bnInNonPaymentPermitList")
                            bnPermits.Items("tspFind").Text = "INPPMT"
                            bnPermits.Items("btnSearch").PerformClick()
                            Dim intRows As Integer = dgvPermits.Rows.Count
                            Assert.True(intRows >= 2)
                            Dim lblTotalMatch As Label = CType(frmReference.GetType().GetProperty("lblTotalMatch", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmReference), Label)
                            Assert.Equal("There were " & intRows & " record(s) found.", lblTotalMatch.Text)

                            Dim lstVisited As New List(Of Integer)
                            For intClick As Integer = 0 To intRows
                                bnPermits.Items("btnFindNext").PerformClick()
                                lstVisited.Add(dgvPermits.CurrentCell.RowIndex)
                            Next
                            Assert.Equal(Enumerable.Range(0, intRows).Concat({0}), lstVisited)
                        End Using
                    End Sub)
    End Sub

    ''' <summary>
    ''' Sort Ascending sorts the current column ascending, also when the list is already sorted
    ''' ascending.
    ''' </summary>
    <Fact>
    Public Sub ReferenceSortAscendingKeepsAnAscendingList()
        EnsureAccount()
        SavePermit(DeclarationTests.NewJobNumber(), "S" & Right(DeclarationTests.NewJobNumber(), 10))
        SavePermit(DeclarationTests.NewJobNumber(), "S" & Right(DeclarationTests.NewJobNumber(), 10))
        WithDialogs(Sub()
                        Using frmReference As frmInNonPaymentUpdateReference = OpenReference()
                            frmReference.tviewInNonPaymentPermit_Select("INPPMT")
                            Dim dgvPermits As DataGridView = Find(Of DataGridView)(frmReference, "dgvInNonPaymentPermitList")
                            Dim cmnColumns As ContextMenuStrip = CType(frmReference.GetType().GetProperty("CmnuColumns", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmReference), ContextMenuStrip)
                            dgvPermits.CurrentCell = dgvPermits.Rows(0).Cells("Job_Number")
                            ' Checked, unchecked (no sort), then checked again on the ascending list.
                            For intClick As Integer = 1 To 3
                                cmnColumns.Items("tsbSortAsc").PerformClick()
                            Next
                            Dim lstJobs As List(Of String) = dgvPermits.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Job_Number").Value)).ToList()
                            Assert.Equal(lstJobs.OrderBy(Function(s) s, StringComparer.Ordinal).ToList(), lstJobs)
                            Assert.Equal(SortOrder.Ascending, dgvPermits.Columns("Job_Number").HeaderCell.SortGlyphDirection)
                        End Using
                    End Sub)
    End Sub

End Class
