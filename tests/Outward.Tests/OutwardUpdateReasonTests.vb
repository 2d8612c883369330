Imports QuareVel.OutwardUpdate

Public Class OutwardUpdateReasonTests

    ''' <summary>
    ''' An OUTUPD opened from a permit (the main window's LoadAmendmentOUTUPD) takes a reason
    ''' through "Add New Reason", shows it in its Reason column alone, and Exit saves it once with
    ''' no message but the save question and its answer.
    ''' </summary>
    <Fact>
    Public Sub ReasonAddedByTheButtonIsShownAndSavedOnceOnExit()
        EnsureAccount()
        Dim strPermitJob As String = NewJobNumber()
        Dim strPermitNumber As String = ReceivedPermit(strPermitJob)
        Dim astrColumns() As String = Nothing
        Dim lstMessages As List(Of String)

        Using frmReference As frmOutwardUpdateReference = ReferenceAt(strPermitJob)
            lstMessages = WithDialogs(Sub() Find(Of DataGridView)(frmReference, "dgvOutwardList").ContextMenuStrip.Items(0).PerformClick(),
                                      Sub(frmUpdate)
                                          Try
                                              Find(Of BindingNavigator)(frmUpdate, "bnAmendmentReasons").AddNewItem.PerformClick()
                                              Dim dgvReasons As DataGridView = Find(Of DataGridView)(frmUpdate, "dgvAmendmentReasons")
                                              dgvReasons.Rows(0).Cells("Reason").Value = "CORRECT PORT"
                                              astrColumns = dgvReasons.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name).ToArray()
                                              Find(Of ToolStrip)(frmUpdate, "tsInPayment").Items("tsbtnExit").PerformClick()
                                          Finally
                                              ' A form that an error kept open is closed, so that the test fails, not waits.
                                              If Not frmUpdate.IsDisposed Then frmUpdate.Dispose()
                                          End Try
                                      End Sub)
        End Using

        Dim strNewJob As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE CR_Number = @p0 AND Update_Permit_Number = @p1", CRNumber, strPermitNumber))
        Assert.Equal({"Do you want to SAVE your declaration before you exit?", "Partial Saved Successful   " & strNewJob & "/OUTUPD."}, lstMessages)
        Assert.Equal({"Reason"}, astrColumns)
        Assert.Equal(1L, Field("SELECT COUNT(*) FROM TTEC_TED_AMENDMENT_REASONS WHERE Job_Number = @p0", strNewJob))
        Assert.Equal(CObj("CORRECT PORT"), Field("SELECT Reason FROM TTEC_TED_AMENDMENT_REASONS WHERE Job_Number = @p0 AND Sequence_Number = 1", strNewJob))
    End Sub

End Class
