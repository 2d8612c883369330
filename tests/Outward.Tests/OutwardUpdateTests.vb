Imports QuareVel.OutwardUpdate

Public Class OutwardUpdateTests

    Public Sub New()
        EnsureAccount()
    End Sub

    ''' <summary>
    ''' A permit chosen in the amendment references (the main window's LoadAmendmentOUTUPD) opens
    ''' as a new OUTUPD under the next job number; saved, it amends that permit and is listed by the
    ''' OUTUPD explorer.
    ''' </summary>
    <Fact>
    Public Sub AmendmentIsSavedFromPermit()
        Dim strPermitJob As String = NewJobNumber()
        Dim strPermitNumber As String = ReceivedPermit(strPermitJob)
        Dim lstMessages As List(Of String)

        Using frmReference As frmOutwardUpdateReference = ReferenceAt(strPermitJob)
            lstMessages = WithDialogs(Sub() Find(Of DataGridView)(frmReference, "dgvOutwardList").ContextMenuStrip.Items(0).PerformClick(),
                                      Sub(frmDialog) CType(Find(Of ToolStrip)(frmDialog, "tsInPayment").Items("tsbtnSave"), ToolStripButton).PerformClick())
        End Using

        Dim strNewJob As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE CR_Number = @p0 AND Update_Permit_Number = @p1", CRNumber, strPermitNumber))
        Assert.True(strNewJob IsNot Nothing, String.Join(" | ", lstMessages))
        Assert.Equal(CObj("AME"), Field("SELECT Update_Indicator_Code FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strNewJob))
        Assert.Equal(CObj("OUTUPD"), Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strNewJob))
        Assert.Equal(CObj("DRT"), Field("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strNewJob))

        Using frmExplorer As New frmOutwardUpdateExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = MailboxID
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            frmExplorer.tviewOutwardUpdate_Select("AME - Partly Completed")
            Assert.Contains(Find(Of DataGridView)(frmExplorer, "dgvOutwardList").Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("Job_Number").Value) = strNewJob)
        End Using
    End Sub

    ''' <summary>
    ''' Leaving the amendment page marks it incomplete while the amendment has no reason, and
    ''' complete once one is given.
    ''' </summary>
    <Fact>
    Public Sub TabChangeChecksTheAmendmentReason()
        Dim strJobNumber As String = NewJobNumber()
        Dim objUpdate As New QuareVel.UC.OutwardUpdate(strJobNumber, CRNumber, UserID, "OUTUPD")
        objUpdate.Outward.TradeNetMessage.MessageType = "OUTUPD"
        objUpdate.Outward.Header.MessageType = "OUTUPD"

        Using frmUpdate As New frmOutwardUpdate(objUpdate)
            frmUpdate.RecordType = "New"
            frmUpdate.CRNumber = CRNumber
            frmUpdate.UserID = UserID
            frmUpdate.MailboxID = MailboxID
            frmUpdate.JobNumberRef = strJobNumber
            frmUpdate.Bind_Controls()
            frmUpdate.Show()
            Dim tabMain As TabControl = Find(Of TabControl)(frmUpdate, "tabOutwardUpdate")

            tabMain.SelectedIndex = 1
            Assert.Equal(0, tabMain.TabPages(0).ImageIndex)

            tabMain.SelectedIndex = 0
            objUpdate.OutwardUpdate.Amendment.AmendmentReasonsS.Add(New QuareVel.UC.AmendmentReasons With {.Reason = "CORRECT VESSEL"})
            tabMain.SelectedIndex = 1
            Assert.Equal(-1, tabMain.TabPages(0).ImageIndex)
            frmUpdate.Hide()
        End Using
    End Sub

    ''' <summary>
    ''' A saved amendment reopened as its explorer opens it shows its cargo's exhibition start date
    ''' on the Cargo tab (the section's Load, run when the tab is first shown, emptied it after the
    ''' form had bound it).
    ''' </summary>
    <Fact>
    Public Sub ReopenedAmendmentShowsItsExhibitionStartDate()
        Dim strJobNumber As String = NewJobNumber()
        Dim dteStart As Date = Date.Today.AddDays(5)
        Dim objUpdate As New QuareVel.UC.OutwardUpdate(strJobNumber, CRNumber, UserID, "OUTUPD")
        objUpdate.Outward.TradeNetMessage.MessageType = "OUTUPD"
        objUpdate.Outward.Header.MessageType = "OUTUPD"
        objUpdate.Outward.Cargo.ExhibitionTemporaryImportPeriodStart = dteStart
        objUpdate.Save()

        Dim objSaved As New QuareVel.UC.OutwardUpdate(strJobNumber, CRNumber, UserID, "OUTUPD")
        objSaved.LoadRecord(strJobNumber, CRNumber, UserID, "OUTUPD")
        Dim objShown As Object = Nothing
        WithDialogs(Sub()
                        Using frmUpdate As New frmOutwardUpdate(objSaved)
                            frmUpdate.RecordType = "Edit"
                            frmUpdate.CRNumber = CRNumber
                            frmUpdate.UserID = UserID
                            frmUpdate.MailboxID = MailboxID
                            frmUpdate.Bind_Controls()
                            frmUpdate.Show()
                            Find(Of TabControl)(frmUpdate, "tabOutwardUpdate").SelectedTab = Find(Of TabPage)(frmUpdate, "tpgCargo")
                            objShown = Find(Of CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)(frmUpdate, "dtpExhibitionTemporaryImportPeriodStart").Value
                            frmUpdate.Hide()
                        End Using
                    End Sub)
        Assert.Equal(dteStart, objShown)
    End Sub

    ''' <summary>
    ''' A received update permit (OUTUPT) is listed by the explorer of the main window's
    ''' LoadOUTUptExplorer and shown as the declaration summary report.
    ''' </summary>
    <Fact>
    Public Sub UpdatePermitIsListedAndPreviewed()
        Dim strJobNumber As String = NewJobNumber()
        Dim strPermitNumber As String = ReceivedPermit(strJobNumber, "OUTUPT")

        Using frmExplorer As New frmOutwardUpdatePermitExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = MailboxID
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            frmExplorer.tviewOutwardUPT_Select()
            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvOutwardList")
            Dim rowPermit As DataGridViewRow = dgvList.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Job_Number").Value) = strJobNumber)
            Assert.Equal(strPermitNumber, CStr(rowPermit.Cells("Permit_Number").Value))
            dgvList.CurrentCell = rowPermit.Cells(0)
            Dim lstMessages As List(Of String) = WithDialogs(Sub() dgvList.ContextMenuStrip.Items(0).PerformClick())
            Dim frmReport As Form = Application.OpenForms.Cast(Of Form).SingleOrDefault(Function(f) TypeOf f Is CalnoRix.Windows.Control.Base.frmReportViewer)
            Assert.True(frmReport IsNot Nothing, String.Join(" | ", lstMessages))
            frmReport.Close()
        End Using
    End Sub

    ''' <summary>
    ''' DuplicateRecord puts the declaration's customs procedure codes and their processing codes
    ''' under the new job number, as the rest of it, so that saving the copy does not write them
    ''' under the original's job.
    ''' </summary>
    <Fact>
    Public Sub DuplicateRecordRenumbersTheCustomsProcedureAndProcessingCodes()
        Dim objUpdate As New QuareVel.UC.OutwardUpdate("JOBOLD", CRNumber, UserID, "OUTUPD")
        Dim objCode As New QuareVel.UC.HeaderCustomsProcedureCode With {.JobNumber = "JOBOLD"}
        objCode.HeaderCustomsProcessingCodes.Add(New QuareVel.UC.HeaderCustomsProcessingCode With {.JobNumber = "JOBOLD"})
        objUpdate.Outward.HeaderCustomsProcedureCodes.Add(objCode)

        Dim objCopy As QuareVel.UC.Outward = objUpdate.DuplicateRecord("JOBNEW")

        Assert.Equal("JOBNEW", objCopy.HeaderCustomsProcedureCodes(0).JobNumber)
        Assert.Equal("JOBNEW", objCopy.HeaderCustomsProcedureCodes(0).HeaderCustomsProcessingCodes(0).JobNumber)
    End Sub

End Class
