Imports QuareVel.InNonPaymentUpdate

''' <summary>
''' The reasons and remarks of an amendment (INPUPD) made from a permit, as frmMain.LoadAmendmentINPUPD
''' opens it, and reopened from the update explorer that frmMain.LoadINPUpdExplorer opens.
''' </summary>
Public Class AmendmentReasonsTests

    ''' <summary>Adds two lines through a section's Add button and types them; returns the grid's columns.</summary>
    Private Shared Function AddTwo(ByVal ctlSection As Control, ByVal strNavigator As String, ByVal strGrid As String, ByVal strColumn As String, ByVal astrLines() As String) As String
        Dim dgvLines As DataGridView = Find(Of DataGridView)(ctlSection, strGrid)
        For Each strLine As String In astrLines
            Find(Of BindingNavigator)(ctlSection, strNavigator).AddNewItem.PerformClick()
            dgvLines.Rows(dgvLines.Rows.Count - 1).Cells(strColumn).Value = strLine
        Next
        dgvLines.Refresh()
        Return String.Join(",", dgvLines.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
    End Function

    ''' <summary>The lines a section's grid shows.</summary>
    Private Shared Function Shown(ByVal ctlSection As Control, ByVal strGrid As String, ByVal strColumn As String) As String
        Return String.Join(",", Find(Of DataGridView)(ctlSection, strGrid).Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(strColumn).Value)))
    End Function

    ''' <summary>
    ''' Two amendment reasons, two extension reasons and two remarks added through their sections'
    ''' Add buttons (not covered by the captions) are shown in their own columns, saved under the
    ''' amendment and shown again when it is reopened from the explorer, which lists the permit it
    ''' amends.
    ''' </summary>
    <Fact>
    Public Sub ReasonsAndRemarksAddedAreSavedAndShownAgain()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Dim strPermitNumber As String = "Q" & Right(strJob, 10)
        UpdateTests.SavePermit(strJob, strPermitNumber)
        Dim astrColumns(2) As String
        Dim bolCovered As Boolean = True

        WithDialogs(Sub()
                        Using frmReference As frmInNonPaymentUpdateReference = UpdateTests.OpenReference()
                            frmReference.tviewInNonPaymentPermit_Select("INPPMT")
                            Dim dgvPermits As DataGridView = Find(Of DataGridView)(frmReference, "dgvInNonPaymentPermitList")
                            dgvPermits.CurrentCell = dgvPermits.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Job_Number").Value) = strJob).Cells(0)
                            DoubleClick(dgvPermits)
                        End Using
                    End Sub,
                    Sub(frmAmendment)
                        Try
                            Dim ctlAmendment As Control = Find(Of Control)(frmAmendment, "updAmendmentReasons")
                            Dim bnReasons As BindingNavigator = Find(Of BindingNavigator)(ctlAmendment, "bnAmendmentReasons")
                            bolCovered = Find(Of Label)(ctlAmendment, "lblReasons").Bounds.IntersectsWith(bnReasons.AddNewItem.Bounds)
                            astrColumns(0) = AddTwo(ctlAmendment, "bnAmendmentReasons", "dgvAmendmentReasons", "Reason", {"WRONG PORT", "WRONG WEIGHT"})
                            astrColumns(1) = AddTwo(Find(Of Control)(frmAmendment, "updExtensionReasons"), "bnAmendmentReasons", "dgvAmendmentReasons", "Reason", {"VESSEL DELAYED", "PORT CLOSED"})
                            Find(Of TabControl)(frmAmendment, "tabInNonPaymentUpdate").SelectedIndex = 8
                            astrColumns(2) = AddTwo(Find(Of Control)(frmAmendment, "Remarks011"), "bnHeaderRemarks", "dgvHeaderRemarks", "Remarks", {"FIRST REMARK", "SECOND REMARK"})
                            Click(Find(Of CheckBox)(frmAmendment, "cbxConfirmDeclaration"))
                            Find(Of ToolStrip)(frmAmendment, "tsInNonPaymentUpdate").Items("tsbtnSave").PerformClick()
                        Finally
                            ' A form that an error kept open is closed, so that the test fails, not waits.
                            If Not frmAmendment.IsDisposed Then frmAmendment.Dispose()
                        End Try
                    End Sub)
        Dim strAmendment As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber))

        Assert.False(bolCovered)
        Assert.Equal({"Reason", "Reason", "Remarks"}, astrColumns)
        Assert.Equal(2L, Field("SELECT COUNT(*) FROM TTEC_TED_AMENDMENT_REASONS WHERE Job_Number = @p0 AND CR_Number = @p1 AND Qualifier = 'AME'", strAmendment, CRNumber))
        Assert.Equal(2L, Field("SELECT COUNT(*) FROM TTEC_TED_AMENDMENT_REASONS WHERE Job_Number = @p0 AND CR_Number = @p1 AND Qualifier = 'EXT'", strAmendment, CRNumber))
        Assert.Equal(2L, Field("SELECT COUNT(*) FROM TTEC_TED_HEADER_REMARKS WHERE Job_Number = @p0 AND CR_Number = @p1", strAmendment, CRNumber))

        Dim astrShown(2) As String
        Dim strListedPermit As String = Nothing
        WithDialogs(Sub()
                        Using frmExplorer As frmInNonPaymentUpdateExplorer = OpenUpdateExplorer()
                            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvInNonPaymentUpdateList")
                            Dim rowAmendment As DataGridViewRow = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Job_Number").Value) = strAmendment)
                            strListedPermit = CStr(rowAmendment.Cells("Permit_Number").Value)
                            dgvList.CurrentCell = rowAmendment.Cells(0)
                            DoubleClick(dgvList)
                        End Using
                    End Sub,
                    Sub(frmAmendment)
                        Try
                            astrShown(0) = Shown(Find(Of Control)(frmAmendment, "updAmendmentReasons"), "dgvAmendmentReasons", "Reason")
                            astrShown(1) = Shown(Find(Of Control)(frmAmendment, "updExtensionReasons"), "dgvAmendmentReasons", "Reason")
                            Find(Of TabControl)(frmAmendment, "tabInNonPaymentUpdate").SelectedIndex = 8
                            astrShown(2) = Shown(frmAmendment, "dgvHeaderRemarks", "Remarks")
                            frmAmendment.Close()
                        Finally
                            ' A form that an error kept open is closed, so that the test fails, not waits.
                            If Not frmAmendment.IsDisposed Then frmAmendment.Dispose()
                        End Try
                    End Sub, "SAVE")

        Assert.Equal(strPermitNumber, strListedPermit)
        Assert.Equal({"WRONG PORT,WRONG WEIGHT", "VESSEL DELAYED,PORT CLOSED", "FIRST REMARK,SECOND REMARK"}, astrShown)
    End Sub

    ''' <summary>A reason updated on its own connection (AmendmentReasons.Update) writes its new segment flag and approval code too.</summary>
    <Fact>
    Public Sub ReasonUpdatedWritesItsNewSegmentAndApprovalCode()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Field("INSERT INTO TTEC_TED_AMENDMENT_REASONS (Job_Number, CR_Number, User_ID, Sequence_Number, Qualifier, Reason, New_Segment, Approval_Code, Complete_Indicator) VALUES (@p0, @p1, @p2, 1, 'AME', 'WRONG PORT', 0, '', 0)", strJob, CRNumber, UserID)
        Dim sReason As New QuareVel.Shared.Structures.structAmendmentReasons With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1,
                                                                                   .Qualifier = "AME", .Reason = "WRONG WEIGHT", .NewSegment = True, .ApprovalCode = "APP1", .TaskID = ""}

        Call New QuareVel.DC.AmendmentReasonsDC().Update(sReason, strJob, CRNumber, UserID, 1)

        Assert.Equal("WRONG WEIGHT|1|APP1", Field("SELECT Reason || '|' || New_Segment || '|' || Approval_Code FROM TTEC_TED_AMENDMENT_REASONS WHERE Job_Number = @p0", strJob))
    End Sub

End Class
