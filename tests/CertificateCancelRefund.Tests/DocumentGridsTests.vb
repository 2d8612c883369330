Imports QuareVel.CertificateOfOrigin

''' <summary>
''' The licence and supporting document grids of the declarations' Documents tab (Document01 on an
''' In Payment declaration, Document01A on a certificate of origin) and of a cancellation
''' (Update03), each taking two lines through its navigator's "+".
''' </summary>
Public Class DocumentGridsTests

    ''' <summary>Presses the navigator's "+" once a line and types the line's values into astrColumns.</summary>
    Friend Shared Sub AddLines(ByVal ctlParent As Control, ByVal strNavigator As String, ByVal astrColumns() As String, ByVal ParamArray aastrLines()() As String)
        Dim bnLines As BindingNavigator = Find(Of BindingNavigator)(ctlParent, strNavigator)
        Dim dgvLines As DataGridView = bnLines.Parent.Controls.OfType(Of DataGridView).Single()
        ' The "+" lies clear of the section's caption, where a user can click it.
        Dim rctPlus As New Rectangle(bnLines.Location + CType(bnLines.AddNewItem.Bounds.Location, Size), bnLines.AddNewItem.Bounds.Size)
        Assert.DoesNotContain(bnLines.Parent.Controls.OfType(Of Label), Function(lbl) lbl.Bounds.IntersectsWith(rctPlus))
        For intLine As Integer = 0 To aastrLines.Length - 1
            bnLines.AddNewItem.PerformClick()
            For intColumn As Integer = 0 To astrColumns.Length - 1
                dgvLines.Rows(intLine).Cells(astrColumns(intColumn)).Value = aastrLines(intLine)(intColumn)
            Next
            dgvLines.Refresh()
        Next
    End Sub

    Friend Shared ReadOnly mastrDocumentColumns() As String = {"Description", "AttachFileName"}

    Private Shared Function Lines(ByVal strSQL As String, ByVal strJobNumber As String) As IEnumerable(Of String)
        Return Rows(strSQL, strJobNumber).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
    End Function

    Friend Shared Function Documents(ByVal strJobNumber As String) As IEnumerable(Of String)
        Return Lines("SELECT Sequence_Number || ' ' || Document_ID || ' ' || File_Name FROM TTEC_TED_SUPPORTING_DOC_REF WHERE Job_Number = @p0 ORDER BY Sequence_Number", strJobNumber)
    End Function

    <Fact>
    Public Sub InPaymentDeclarationTakesLicencesAndSupportingDocumentsThroughPlus()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("D")
        Dim objInPayment As New QuareVel.UC.InPayment(strJobNumber, CRNumber, UserID)
        objInPayment.TradeNetMessage.MessageType = "IPTDEC"
        objInPayment.Header.MessageType = "IPTDEC"
        Dim frm As New QuareVel.InPayment.frmInPaymentDeclaration(objInPayment)
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.Bind_Controls()
        Dim lstMessages As List(Of String) = WithDialogs(Sub()
                                                             frm.Show()
                                                             Find(Of TabControl)(frm, "tabInPayment").SelectedTab = Find(Of TabPage)(frm, "tpgDocuments")
                                                             AddLines(frm, "bnLicence", {"IDNumber"}, {"LIC1"}, {"LIC2"})
                                                             AddLines(frm, "bnSupportingDocument", mastrDocumentColumns, {"INV", "C:\INV.PDF"}, {"PKL", "C:\PKL.PDF"})
                                                             Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
                                                             frm.Dispose()
                                                         End Sub)

        Assert.Equal({"1 LIC1", "2 LIC2"}, Lines("SELECT Sequence_Number || ' ' || ID_Number FROM TTEC_TED_LICENCE WHERE Job_Number = @p0 ORDER BY Sequence_Number", strJobNumber))
        Assert.Equal({"1 INV C:\INV.PDF", "2 PKL C:\PKL.PDF"}, Documents(strJobNumber))
    End Sub

    <Fact>
    Public Sub CertificateOfOriginTakesSupportingDocumentsThroughPlus()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("D")
        Dim objNew As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objNew.TradeNetMessage.MessageType = "COODEC"
        objNew.Header.MessageType = "COODEC"
        WithDialogs(Sub()
                        Using frm As frmCertificateOfOriginDeclaration = CertificateDetailLinesTests.OpenDeclaration(objNew, "New")
                            Fill(frm, "cmbDeclarationType", "ORG")
                            Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = 4
                            AddLines(frm, "bnSupportingDocument", mastrDocumentColumns, {"INV", "C:\INV.PDF"}, {"PKL", "C:\PKL.PDF"})
                            Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
                        End Using
                    End Sub)

        Assert.Equal({"1 INV C:\INV.PDF", "2 PKL C:\PKL.PDF"}, Documents(strJobNumber))
    End Sub

    <Fact>
    Public Sub CancellationTakesSupportingDocumentsThroughPlus()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("D")
        Dim objControl As New QuareVel.UC.InPaymentUpdate(strJobNumber, CRNumber, UserID, "IPTUPD", "")
        objControl.InPayment.TradeNetMessage.MessageType = "IPTUPD"
        objControl.InPaymentUpdate.UpdateIndicatorCode = "CNL"
        objControl.InPayment.Header.MessageType = "IPTUPD"
        Dim frm As New QuareVel.Cancel.frmCancellation(objControl)
        frm.UpdateType = "Cancellation"
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.MessageType = "IPTUPD"
        frm.Bind_Controls()
        WithDialogs(Sub()
                        frm.Show()
                        Fill(frm, "cmbPermitNumber", "AB12345678C")
                        Fill(frm, "cmbReason", "CN1")
                        AddLines(frm, "bnSupportingDocument", mastrDocumentColumns, {"INV", "C:\INV.PDF"}, {"PKL", "C:\PKL.PDF"})
                        Click(frm, "cbxConfirmDeclaration")
                        Find(Of ToolStrip)(frm, "tsCancellation").Items("tsbtnSave").PerformClick()
                    End Sub)

        Assert.Equal({"1 INV C:\INV.PDF", "2 PKL C:\PKL.PDF"}, Documents(strJobNumber))
    End Sub

End Class
