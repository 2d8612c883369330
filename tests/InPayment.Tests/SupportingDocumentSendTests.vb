Imports System.IO

''' <summary>
''' An In Payment declaration whose supporting documents are picked through the Documents tab's
''' "File Path...", sent through the Out-Tray (QuavoVex.MHXSend, as the main window opens it) by the
''' mail-exchange client stand-in in a communication directory of its own; the Send list counts them.
''' </summary>
Public Class SupportingDocumentSendTests

    <Fact>
    Public Sub DocumentsPickedThroughFilePathAreSentWithTheDeclaration()
        EnsureAccount()
        EnsureCodes()
        ' The documents lie under names in lower case; the declaration keeps them upper-cased (and no
        ' longer than 70 characters).
        Dim strFolder As String = Path.Combine(Path.GetTempPath, "Docs" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Dim strComm As String = Path.Combine(strFolder, "comm")
        Directory.CreateDirectory(strComm)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MHAccess.exe"), Path.Combine(strComm, "MHAccess.exe"))
        Field("UPDATE ttec_configuration_code SET Communication_Directory = @p0", strComm)
        Dim quePicked As New Queue(Of String)
        For Each strName As String In {"packing-a100.pdf", "invoice-a100.pdf"}
            File.WriteAllText(Path.Combine(strFolder, strName), strName)
            quePicked.Enqueue(Path.Combine(strFolder, strName))
        Next
        ' Mono's file dialog opens in its last folder, else the desktop folder, and stops at a message
        ' box when neither exists (a new home).
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Dim strJob As String = DeclarationTests.NewJobNumber()

        ' A file dialog is given the next document, another window (the send report) closed. Each
        ' pick has its own WithDialogs, as the one file dialog is shown again.
        Dim objAnswer As Action(Of Form) = Sub(frmDialog)
                                               Dim lblName As Control = frmDialog.Controls.Cast(Of Control).FirstOrDefault(Function(c) c.Text = "File name:")
                                               If lblName Is Nothing Then
                                                   frmDialog.Close()
                                               Else
                                                   frmDialog.Controls.OfType(Of ComboBox).First(Function(c) Math.Abs(c.Top - lblName.Top) < 10).Text = quePicked.Dequeue()
                                                   CType(frmDialog.AcceptButton, Button).PerformClick()
                                               End If
                                           End Sub
        Dim frm As QuareVel.InPayment.frmInPaymentDeclaration = DeclarationTests.OpenNewDeclaration(strJob)
        WithDialogs(Sub()
                        frm.Show()
                        DeclarationTests.FillDeclaration(frm)
                    End Sub)
        CType(frm.Controls.Find("tabInPayment", True)(0), TabControl).SelectedTab = CType(frm.Controls.Find("tpgDocuments", True)(0), TabPage)
        Dim bnDocuments As BindingNavigator = CType(frm.Controls.Find("bnSupportingDocument", True)(0), BindingNavigator)
        Dim dgvDocuments As DataGridView = CType(frm.Controls.Find("dgvSupportingDocument", True)(0), DataGridView)
        For Each strType As String In {"PKL", "INV"}
            bnDocuments.AddNewItem.PerformClick()
            Dim rowDocument As DataGridViewRow = dgvDocuments.Rows(dgvDocuments.Rows.Count - 1)
            rowDocument.Cells("Description").Value = strType
            ' A click on the row's "File Path..." button.
            dgvDocuments.CurrentCell = rowDocument.Cells("FilenamePath")
            WithDialogs(Sub() GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgvDocuments, {New DataGridViewCellEventArgs(2, rowDocument.Index)}), objAnswer)
        Next
        Dim strListed As String = ""
        Dim lstMessages As List(Of String) = WithDialogs(
            Sub()
                DeclarationTests.PressSave(frm)
                frm.Dispose()
                Using frmOutTray As New QuavoVex.MHXSend(CRNumber, UserID, "TRADENET01", "IPTMBX", "C")
                    frmOutTray.Show()
                    Application.DoEvents()
                    Dim dgvDoc As DataGridView = CType(frmOutTray.Controls.Find("dgvDoc", True)(0), DataGridView)
                    dgvDoc.ClearSelection()
                    Dim rowJob As DataGridViewRow = dgvDoc.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("JobNumber").Value) = strJob)
                    strListed = rowJob.Cells("TotalSupportingDoc").Value & " " & rowJob.Cells("TotalSupportingDocSize").Value
                    rowJob.Selected = True
                    CType(frmOutTray.Controls.Find("btnAR", True)(0), Button).PerformClick()
                    strListed &= "; " & frmOutTray.Controls.Find("lblTotalSupportDocSize", True)(0).Text
                    CType(frmOutTray.Controls.Find("btnSend", True)(0), Button).PerformClick()
                End Using
            End Sub, objAnswer)

        Try
            Assert.DoesNotContain(lstMessages, Function(s) s.Contains("MHAccess Error"))
            ' The Send list counts both documents, found whatever the case of their names, and their size.
            Assert.Equal("2 32 bytes; 32 bytes", strListed)
            Assert.Equal({"invoice-a100.pdf", "packing-a100.pdf"}, Directory.GetFiles(Path.Combine(strComm, "outbox"), "*.pdf").Select(Function(f) Path.GetFileName(f).Substring(18)).OrderBy(Function(s) s))
            Assert.Equal("S", Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'IPTDEC'", strJob))
        Finally
            Directory.Delete(strFolder, True)
        End Try
    End Sub

End Class
