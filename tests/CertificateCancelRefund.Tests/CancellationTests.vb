Imports QuareVel.Cancel

''' <summary>
''' The cancellation job of the main window (LoadCancellationIPTUPD/INPUPD/TNPUPD/OUTUPD with "CNL"):
''' one shared form over the four update types.
''' </summary>
Public Class CancellationTests

    ''' <summary>Builds the update object and the form exactly as frmMain's LoadCancellation* methods do.</summary>
    Friend Shared Function OpenCancellation(ByVal strMessageType As String, ByVal strJobNumber As String) As frmCancellation
        Dim frm As frmCancellation
        Select Case strMessageType
            Case "IPTUPD"
                Dim objControl As New QuareVel.UC.InPaymentUpdate(strJobNumber, CRNumber, UserID, "IPTUPD", "")
                objControl.InPayment.TradeNetMessage.MessageType = "IPTUPD"
                objControl.InPaymentUpdate.UpdateIndicatorCode = "CNL"
                objControl.InPayment.Header.MessageType = "IPTUPD"
                frm = New frmCancellation(objControl)
            Case "INPUPD"
                Dim objControl As New QuareVel.UC.InNonPaymentUpdate(strJobNumber, CRNumber, UserID)
                objControl.InNonPayment.TradeNetMessage.MessageType = "INPUPD"
                objControl.InNonPaymentUpdate.UpdateIndicatorCode = "CNL"
                objControl.InNonPayment.Header.MessageType = "INPUPD"
                frm = New frmCancellation(objControl)
            Case "TNPUPD"
                Dim objControl As New QuareVel.UC.TranshipmentMovementUpdate(strJobNumber, CRNumber, UserID)
                objControl.TranshipmentMovement.TradeNetMessage.MessageType = "TNPUPD"
                objControl.TranshipmentMovementUpdate.UpdateIndicatorCode = "CNL"
                objControl.TranshipmentMovement.Header.MessageType = "TNPUPD"
                frm = New frmCancellation(objControl)
            Case Else
                Dim objControl As New QuareVel.UC.OutwardUpdate(strJobNumber, CRNumber, UserID)
                objControl.Outward.TradeNetMessage.MessageType = "OUTUPD"
                objControl.OutwardUpdate.UpdateIndicatorCode = "CNL"
                objControl.Outward.Header.MessageType = "OUTUPD"
                frm = New frmCancellation(objControl)
        End Select
        frm.UpdateType = "Cancellation"
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.MessageType = strMessageType
        frm.Bind_Controls()
        Return frm
    End Function

    <Theory>
    <InlineData("IPTUPD")>
    <InlineData("INPUPD")>
    <InlineData("TNPUPD")>
    <InlineData("OUTUPD")>
    Public Sub CancellationIsSavedWithTheDeclarantAsTheOnlyParty(ByVal strMessageType As String)
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("C")
        Dim frm As frmCancellation = OpenCancellation(strMessageType, strJobNumber)
        Dim lstMessages As List(Of String) = WithDialogs(Sub()
                                                             frm.Show()
                                                             Fill(frm, "cmbPermitNumber", "AB12345678C")
                                                             Fill(frm, "cmbReason", "CN1")
                                                             Click(frm, "cbxConfirmDeclaration")
                                                             Find(Of ToolStrip)(frm, "tsCancellation").Items("tsbtnSave").PerformClick()
                                                         End Sub)
        Assert.True(frm.IsDisposed, String.Join(" | ", lstMessages))

        Dim tblUpdate As DataTable = Rows("SELECT Update_Indicator_Code, Update_Permit_Number, Update_Request_Number FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJobNumber)
        Assert.Equal(1, tblUpdate.Rows.Count)
        Assert.Equal("CNL", tblUpdate.Rows(0)("Update_Indicator_Code"))
        Assert.Equal("AB12345678C", tblUpdate.Rows(0)("Update_Permit_Number"))
        Dim tblParty As DataTable = Rows("SELECT Type, Name_1, IC_Number FROM TTEC_TED_PARTY WHERE Job_Number = @p0", strJobNumber)
        Assert.Equal(1, tblParty.Rows.Count)
        Assert.Equal("DT", tblParty.Rows(0)("Type"))
        Assert.Equal("Tan Declarant", tblParty.Rows(0)("Name_1"))
        Assert.Equal("S1234567D", tblParty.Rows(0)("IC_Number"))
        Assert.Equal(strMessageType, Rows("SELECT Message_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strJobNumber).Rows(0)(0))
    End Sub

    ''' <summary>
    ''' A cancellation saved from the main window with its reason and two documents, reopened from
    ''' its update explorer's CNL folder as a new user would (the explorer opened as the main window
    ''' opens it, the row double-clicked): the cancellation screen shows the reason and the
    ''' documents, and saving it with another reason updates the same job, still a cancellation.
    ''' </summary>
    <Theory>
    <InlineData("IPTUPD", GetType(QuareVel.InPaymentUpdate.frmInPaymentUpdateExplorer), "tviewInpaymentUpdate_Select", "dgvInPaymentUpdateList")>
    <InlineData("INPUPD", GetType(QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdateExplorer), "tviewInNonpaymentUpdate_Select", "dgvInNonPaymentUpdateList")>
    <InlineData("TNPUPD", GetType(QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdateExplorer), "List_Select", "dgvList")>
    <InlineData("OUTUPD", GetType(QuareVel.OutwardUpdate.frmOutwardUpdateExplorer), "tviewOutwardUpdate_Select", "dgvOutwardList")>
    Public Sub CancellationReopenedFromItsExplorerShowsItsReasonAndDocumentsAndStaysACancellation(ByVal strMessageType As String, ByVal typExplorer As Type, ByVal strSelect As String, ByVal strGrid As String)
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("C")
        Dim frm As frmCancellation = OpenCancellation(strMessageType, strJobNumber)
        WithDialogs(Sub()
                        frm.Show()
                        Fill(frm, "cmbPermitNumber", "AB12345678C")
                        Fill(frm, "cmbReason", "CN1")
                        DocumentGridsTests.AddLines(frm, "bnSupportingDocument", DocumentGridsTests.mastrDocumentColumns, {"INV", "C:\INV.PDF"}, {"PKL", "C:\PKL.PDF"})
                        Click(frm, "cbxConfirmDeclaration")
                        Find(Of ToolStrip)(frm, "tsCancellation").Items("tsbtnSave").PerformClick()
                    End Sub)

        Dim strOpened As String = "", strReason As String = "", astrDocuments() As String = {}
        Dim frmExplorer As Object = Activator.CreateInstance(typExplorer)
        frmExplorer.DisplayCRNumber = CRNumber
        frmExplorer.DisplayUserID = UserID
        frmExplorer.DisplayMailboxID = MailboxID
        frmExplorer.TaskName = "Edit"
        frmExplorer.Bind_Controls()
        Dim lstMessages As List(Of String) = WithDialogs(
            Sub()
                frmExplorer.Show()
                Application.DoEvents()
                CallByName(frmExplorer, strSelect, CallType.Method, "CNL - Completed")
                Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, strGrid)
                dgvList.CurrentCell = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value).Trim = strJobNumber).Cells(0)
                DoubleClick(dgvList)
                frmExplorer.Close()
            End Sub,
            Sub(frmOpen As Form)
                strOpened = frmOpen.GetType().Name
                If Not TypeOf frmOpen Is frmCancellation Then
                    frmOpen.Dispose()
                    Exit Sub
                End If
                strReason = Find(Of Control)(frmOpen, "cmbReason").Text & " " & Find(Of Control)(frmOpen, "txtReason").Text
                Dim dgvDocuments As DataGridView = Find(Of BindingNavigator)(frmOpen, "bnSupportingDocument").Parent.Controls.OfType(Of DataGridView).Single()
                astrDocuments = dgvDocuments.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Description").Value) & " " & CStr(r.Cells("AttachFileName").Value)).ToArray()
                Fill(frmOpen, "cmbReason", "CN2")
                Click(frmOpen, "cbxConfirmDeclaration")
                Find(Of ToolStrip)(frmOpen, "tsCancellation").Items("tsbtnSave").PerformClick()
            End Sub)

        Assert.True(strOpened = "frmCancellation", strOpened & ": " & String.Join(" | ", lstMessages))
        Assert.Equal("CN1 Shipment cancelled", strReason)
        Assert.Equal({"INV C:\INV.PDF", "PKL C:\PKL.PDF"}, astrDocuments)
        Dim tblUpdate As DataTable = Rows("SELECT u.Update_Indicator_Code, h.Cancellation_Reason_Code FROM TTEC_TED_UPDATE u JOIN TTEC_TED_HEADER h USING (Job_Number) WHERE Job_Number = @p0", strJobNumber)
        Assert.Equal(1, tblUpdate.Rows.Count)
        Assert.Equal("CNL", tblUpdate.Rows(0)(0))
        Assert.Equal("CN2", tblUpdate.Rows(0)(1))
        Assert.Equal({"1 INV C:\INV.PDF", "2 PKL C:\PKL.PDF"}, DocumentGridsTests.Documents(strJobNumber))
        Assert.DoesNotContain(lstMessages, Function(m) m.Contains("Error"))
    End Sub

End Class
