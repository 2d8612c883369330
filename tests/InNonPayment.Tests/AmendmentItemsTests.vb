Imports QuareVel.InNonPaymentUpdate

''' <summary>
''' An amendment (INPUPD) reopened from the update explorer that frmMain.LoadINPUpdExplorer opens.
''' </summary>
Public Class AmendmentItemsTests

    <Fact>
    Public Sub AmendmentReopenedFromTheExplorerShowsItsItems()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        Dim strPermitNumber As String = "R" & Right(strJob, 10)
        UpdateTests.SavePermit(strJob, strPermitNumber)
        UpdateTests.AmendFrom("INPPMT", strJob)
        Dim strAmendment As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber))
        Dim strShown As String = Nothing

        WithDialogs(Sub()
                        Using frmExplorer As frmInNonPaymentUpdateExplorer = OpenUpdateExplorer()
                            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvInNonPaymentUpdateList")
                            dgvList.CurrentCell = dgvList.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = strAmendment).Cells(0)
                            DoubleClick(dgvList)
                        End Using
                    End Sub,
                    Sub(frmAmendment)
                        Find(Of TabControl)(frmAmendment, "tabInNonPaymentUpdate").SelectedIndex = 7
                        strShown = String.Join(",", Find(Of DataGridView)(frmAmendment, "dgvItemList").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("HSCode").Value)))
                        frmAmendment.Close()
                    End Sub, "SAVE")

        Assert.Equal("01012100", strShown)
    End Sub

End Class
