Imports QuareVel.InPayment

''' <summary>
''' The customs procedure codes of the IPTDEC header section (Header03): chosen, saved and reopened
''' from the explorer (their duplicate in amendments: UpdateDuplicateTests).
''' </summary>
Public Class CustomsProcedureCodeTests

    <Fact>
    Public Sub CustomsProcedureCodesAndTheirProcessingCodesAreShownAgainOnReopening()
        EnsureAccount()
        Dim astrCode() As String = {"IPTCPC1|C4000|A01|RELEASE FOR FREE CIRCULATION", "IPTCPC2|C4200|B02|ONWARD SUPPLY"}
        Dim strJob As String = DeclarationTests.NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = DeclarationTests.OpenNewDeclaration(strJob)
                        frm.Show()
                        Dim dgvProcessing As DataGridView = CType(frm.Controls.Find("dgvCustomsProcessingCodes", True)(0), DataGridView)
                        For i As Integer = 0 To 1
                            CType(frm.Controls.Find("bnCustomsProcedureCodes", True)(0), BindingNavigator).AddNewItem.PerformClick()
                            Fill(frm, "cmbCustomsProcedureCode", astrCode(i))
                            ' Its processing code: "+" above the processing code grid, then the new line.
                            CType(frm.Controls.Find("bnCustomsProcessingCodes", True)(0), BindingNavigator).AddNewItem.PerformClick()
                            dgvProcessing.CurrentCell = dgvProcessing.Rows(0).Cells(0)
                            dgvProcessing.BeginEdit(True)
                            dgvProcessing.EditingControl.Text = "PC" & (i + 1)
                            dgvProcessing.EndEdit()
                        Next
                        DeclarationTests.PressSave(frm)
                    End Sub)
        Assert.Equal("1:C4000:PC1,2:C4200:PC2", Field("SELECT group_concat(Sequence_Number || ':' || CustomsProcedureCode || ':' || Processing_Code_One) FROM (SELECT * FROM TTEC_TED_HEADER_CUSTOMS_PROCESSING_CODE WHERE Job_Number = @p0 ORDER BY Sequence_Number)", strJob))

        ' Edit in the explorer lists it and reopens it with each code and its own processing code.
        Dim frmExplorer As frmInPaymentExplorer = DeclarationTests.OpenExplorer("Edit")
        frmExplorer.tviewInPayment_Select("Partly Completed")
        DeclarationTests.SelectJob(frmExplorer, "dgvInPaymentList", strJob)
        Dim lstShown As New List(Of String)
        Dim lstMessages As List(Of String) = WithDialogs(Sub() Item(frmExplorer, "EditToolStripMenuItem1").PerformClick(),
                                                         Sub(frmDeclaration)
                                                             Dim dgvCodes As DataGridView = CType(frmDeclaration.Controls.Find("dgvCustomsProcedureCodes", True)(0), DataGridView)
                                                             Dim dgvProcessing As DataGridView = CType(frmDeclaration.Controls.Find("dgvCustomsProcessingCodes", True)(0), DataGridView)
                                                             For i As Integer = 0 To dgvCodes.Rows.Count - 1
                                                                 dgvCodes.CurrentCell = dgvCodes.Rows(i).Cells(0)
                                                                 lstShown.Add(frmDeclaration.Controls.Find("cmbCustomsProcedureCode", True)(0).Text & ":" & String.Join(",", dgvProcessing.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value)))
                                                             Next
                                                             frmDeclaration.Close()
                                                         End Sub, "SAVE your declaration")
        frmExplorer.Close()
        Assert.True(lstShown.SequenceEqual({astrCode(0) & ":PC1", astrCode(1) & ":PC2"}), String.Join(" / ", lstShown) & " | " & String.Join(" | ", lstMessages))
    End Sub

End Class
