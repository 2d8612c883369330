Imports QuareVel.InNonPaymentUpdate

''' <summary>
''' Duplicate in the update explorer (frmMain.LoadINPUpdExplorer) on an amendment (INPUPD) of a
''' received permit.
''' </summary>
Public Class UpdateDuplicateTests

    ''' <summary>
    ''' Duplicate copies the amendment under a new job number, for the same permit and amended
    ''' declaration, opens it as new and lists it beside the original.
    ''' </summary>
    <Fact>
    Public Sub DuplicateSavesACopyUnderANewJobNumber()
        EnsureAccount()
        Dim strPermitJob As String = DeclarationTests.NewJobNumber()
        Dim strPermitNumber As String = "C" & Right(strPermitJob, 10)
        UpdateTests.SavePermit(strPermitJob, strPermitNumber)
        UpdateTests.AmendFrom("INPPMT", strPermitJob)
        Dim strJob As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber))

        Dim lstListed As New List(Of String)
        Dim lstMessages = WithDialogs(Sub()
                                          Using frmExplorer As frmInNonPaymentUpdateExplorer = OpenUpdateExplorer()
                                              Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvInNonPaymentUpdateList")
                                              dgvList.CurrentCell = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strJob).Cells(0)
                                              MenuItem(frmExplorer, "ContextMenuStrip1", "mnuDuplicate").PerformClick()
                                              lstListed.AddRange(dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                                          End Using
                                      End Sub,
                                      Sub(frmAmendment) Find(Of ToolStrip)(frmAmendment, "tsInNonPaymentUpdate").Items("tsbtnSave").PerformClick())

        Assert.Equal(2L, CLng(Field("SELECT COUNT(*) FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber)))
        Dim strCopy As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0 AND Job_Number <> @p1", strPermitNumber, strJob))
        Assert.Contains(lstMessages, Function(m) m.Contains(strCopy & "/INPUPD"))
        Assert.Equal(Field("SELECT Task_ID FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strJob), Field("SELECT Task_ID FROM TTEC_TED_UPDATE WHERE Job_Number = @p0", strCopy))
        Assert.Contains(strJob, lstListed)
        Assert.Contains(strCopy, lstListed)
    End Sub

End Class
