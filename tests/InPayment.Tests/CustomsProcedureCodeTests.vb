Imports QuareVel.InPayment
Imports QuareVel.InPaymentUpdate

''' <summary>
''' The customs procedure codes of the IPTDEC header section (Header03): chosen, saved and reopened
''' from the explorer, and carried into amendments (IPTUPD).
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

    Private Shared Sub PressUpdateSave(ByVal frmUpdate As Form)
        CType(frmUpdate.Controls.Find("tsInPaymentUpdate", True)(0), ToolStrip).Items("tsbbtnSave").PerformClick()
    End Sub

    ''' <summary>
    ''' A permit with a customs procedure code is listed for amendment; the amendment, and its
    ''' duplicate in the update explorer, each keep the code under their own job.
    ''' </summary>
    <Fact>
    Public Sub AmendmentAndItsDuplicateKeepTheCustomsProcedureCodeUnderTheirOwnJob()
        EnsureAccount()
        Dim strPermitNumber As String = "C" & Date.Now.ToString("MMddHHmmss")
        Dim strPermitJob As String = PermitTests.ReceivePermit(strPermitNumber)
        Dim objCode As New QuareVel.UC.HeaderCustomsProcedureCode With {.JobNumber = strPermitJob, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1, .CustomsProcedureShortCode = "IPTCPC1", .CustomsProcedureCode = "C4000", .AdditionalProcedureCode = "A01", .Description = "RELEASE"}
        objCode.HeaderCustomsProcessingCodes.Add(New QuareVel.UC.HeaderCustomsProcessingCode With {.JobNumber = strPermitJob, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1, .CustomsProcedureCode = "C4000", .AdditionalSequenceNumber = 1, .ProcessingCodeOne = "PC1"})
        objCode.Save()
        Using frm As New frmInPaymentUpdateReference
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = "IPTMBX"
            frm.Bind_Controls()
            frm.Show()
            DeclarationTests.SelectJob(frm, "dgvInPaymentPermitList", strPermitJob)
            WithDialogs(Sub() Item(frm, "mnuDuplicate").PerformClick(), AddressOf PressUpdateSave)
        End Using
        Dim strJob As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber))
        Using frmExplorer As New frmInPaymentUpdateExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = "IPTMBX"
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            frmExplorer.Show()
            Application.DoEvents()
            DeclarationTests.SelectJob(frmExplorer, "dgvInPaymentUpdateList", strJob)
            WithDialogs(Sub() Item(frmExplorer, "mnuDuplicate").PerformClick(), AddressOf PressUpdateSave)
        End Using
        Dim strCopy As String = CStr(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0 AND Job_Number <> @p1", strPermitNumber, strJob))

        For Each strEach As String In {strJob, strCopy}
            Assert.Equal("1:C4000:PC1", Field("SELECT group_concat(p.Sequence_Number || ':' || p.CustomsProcedureCode || ':' || Processing_Code_One) FROM TTEC_TED_HEADER_CUSTOMS_PROCEDURE_CODE p JOIN TTEC_TED_HEADER_CUSTOMS_PROCESSING_CODE c USING (Job_Number, Sequence_Number) WHERE Job_Number = @p0", strEach))
        Next
    End Sub

End Class
