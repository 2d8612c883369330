Imports QuareVel.OutwardUpdate

''' <summary>
''' The OUTUPD explorer of the main window (LoadOUTUpdExplorer) over an amendment saved from a
''' received permit through the amendment references.
''' </summary>
Public Class OutwardUpdateExplorerTests

    Public Sub New()
        EnsureAccount()
    End Sub

    ''' <summary>Saves a new amendment of the permit of strPermitJob as the user does; returns its job number.</summary>
    Private Shared Function SavedAmendment(ByVal strPermitJob As String, ByVal strPermitNumber As String) As String
        Using frmReference As frmOutwardUpdateReference = ReferenceAt(strPermitJob)
            WithDialogs(Sub() Find(Of DataGridView)(frmReference, "dgvOutwardList").ContextMenuStrip.Items(0).PerformClick(),
                        Sub(frmDialog) CType(Find(Of ToolStrip)(frmDialog, "tsInPayment").Items("tsbtnSave"), ToolStripButton).PerformClick())
        End Using
        Return CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE CR_Number = @p0 AND Update_Permit_Number = @p1", CRNumber, strPermitNumber))
    End Function

    ''' <summary>The Permit Number column shows the permit the amendment amends.</summary>
    <Fact>
    Public Sub ExplorerShowsTheAmendedPermitNumber()
        Dim strPermitJob As String = NewJobNumber()
        Dim strPermitNumber As String = ReceivedPermit(strPermitJob)
        Dim strJobNumber As String = SavedAmendment(strPermitJob, strPermitNumber)

        Using frmExplorer As frmOutwardUpdateExplorer = ExplorerAt(strJobNumber)
            Assert.Equal(strPermitNumber, CStr(Find(Of DataGridView)(frmExplorer, "dgvOutwardList").CurrentRow.Cells("Permit_Number").Value))
        End Using
    End Sub

    ''' <summary>
    ''' An amendment reopened from the explorer and saved again still points at the declaration it
    ''' amends (its Task_ID, taken from the permit's job number when it was made).
    ''' </summary>
    <Fact>
    Public Sub ReopenedAmendmentKeepsItsReference()
        Dim strPermitJob As String = NewJobNumber()
        Dim strJobNumber As String = SavedAmendment(strPermitJob, ReceivedPermit(strPermitJob))
        Assert.Equal(CObj(strPermitJob.Substring(2)), Field("SELECT Task_ID FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJobNumber))

        Using frmExplorer As frmOutwardUpdateExplorer = ExplorerAt(strJobNumber)
            WithDialogs(Sub() Find(Of DataGridView)(frmExplorer, "dgvOutwardList").ContextMenuStrip.Items(0).PerformClick(),
                        Sub(frmDialog) CType(Find(Of ToolStrip)(frmDialog, "tsInPayment").Items("tsbtnSave"), ToolStripButton).PerformClick())
        End Using

        Assert.Equal(CObj(strPermitJob.Substring(2)), Field("SELECT Task_ID FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJobNumber))
    End Sub

End Class
