Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports CalnoRix.ControlSet
Imports CreateXML
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

#Region " Fields "

#End Region

#Region " Protected Methods "
    'Update on 7/9/2016 - Delete temp file rtf
    Private Function ClearTempPermitRTF(ByVal strFilePath As String) As Boolean
        Try
            ' Only .rtf files directly in this folder are removed. The first failed delete skips
            ' the remaining files, with no message.
            Dim strFilenames() As String = IO.Directory.GetFiles(strFilePath, "*.rtf") 'delete rtf only
            Dim strFilename As String

            For Each strFilename In strFilenames
                IO.File.Delete(strFilename)
            Next
        Catch ex As Exception
            'not to show message when delete the temp file not success
        End Try
    End Function

#End Region

#Region " Friend Methods "
    'Update on 15/11/2017
    Private Shared Function PrinterExists(Optional ByVal printerName As String = "") As Boolean
        Dim pkInstalledPrinters As String
        Dim PrinterSet As New System.Drawing.Printing.PrinterSettings

        ' Returns True only when the PDF or XPS writer is installed and valid.
        For Each pkInstalledPrinters In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Dim pkInstalledPrinter As New System.Drawing.Printing.PrinterSettings
            Select Case pkInstalledPrinters
                Case mstrExportPrinterName, mstrExportPrinterNameXPS
                    pkInstalledPrinter.PrinterName = pkInstalledPrinters

                    ' IsValid checks that the printer is usable, not just listed.
                    If pkInstalledPrinter.IsValid Then
                        Return True
                    End If
            End Select
        Next

        Return False
    End Function

    'Update on 7/9/2016 compare 2 file dates for sort
    'Update on 24/4/2017
    Private Shared Function GetLastPrintDocumentName() As String
        Dim strRecentList As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Recent)
        ' Windows adds a ".lnk" shortcut to the Recent folder for each opened file, so this
        ' pattern matches only shortcuts to PDFs.
        Dim strFilenames() As String = IO.Directory.GetFiles(strRecentList, "*.pdf.lnk") '.pdf.lnk
        Dim dtFileCreated As Date
        Dim strFilename As String
        Dim objWshShellGetTargetPath As Object
        Dim strTargetPath As String
        Dim strExtension As String

        ' The loop below returns the first shortcut created today, so the order set by
        ' FileInfoComparer decides which PDF is picked.
        Array.Sort(strFilenames, New FileInfoComparer)

        For Each strFilename In strFilenames
            ' ToShortDateString drops the time, so any shortcut created today matches Date.Today.
            dtFileCreated = IO.Directory.GetCreationTime(strFilename).ToShortDateString

            If dtFileCreated = Date.Today Then
                ' WScript.Shell resolves the shortcut to the real file path it points at.
                objWshShellGetTargetPath = CreateObject("WScript.Shell")
                strTargetPath = objWshShellGetTargetPath.CreateShortcut(strFilename).TargetPath
                strExtension = IO.Path.GetPathRoot(strTargetPath)

                objWshShellGetTargetPath = Nothing

                Exit For
            End If
        Next

        ' Stays Nothing when no PDF shortcut was created today.
        Return strTargetPath
    End Function

    'Update on 2/4/2018
    'Perform the password protection
    Private Shared Function PerformApplyPDFProtection(ByVal strSourceFile As String) As Boolean
        Dim objPdfDoc As PdfSharp.Pdf.PdfDocument = Nothing

        Try
            If IO.File.Exists(strSourceFile) Then
                ' The file must be opened in Modify mode so the security settings can be changed
                ' and saved back.
                objPdfDoc = PdfSharp.Pdf.IO.PdfReader.Open(strSourceFile, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Modify)
                Dim objSecuritySettings As PdfSharp.Pdf.Security.PdfSecuritySettings = objPdfDoc.SecuritySettings

                ' With an owner password and no user password, the PDF opens without a prompt, and
                ' the permission flags below limit what readers may do.
                objSecuritySettings.OwnerPassword = "<PDF_OWNER_PASSWORD>"
                ' Printing and content extraction stay allowed; annotating, assembling, form
                ' filling and editing are denied.
                objSecuritySettings.PermitPrint = True
                objSecuritySettings.PermitFullQualityPrint = True
                objSecuritySettings.PermitExtractContent = True
                objSecuritySettings.PermitAnnotations = False
                objSecuritySettings.PermitAssembleDocument = False
                objSecuritySettings.PermitFormsFill = False
                objSecuritySettings.PermitModifyDocument = False

                objPdfDoc.Options.NoCompression = False
                objPdfDoc.Options.ColorMode = PdfSharp.Pdf.PdfColorMode.Rgb
                objPdfDoc.Info.Title = "iTradeConnect- Cargo Clearance Permit (CCP)"
                objPdfDoc.Info.CreationDate = DateTime.Now
                objPdfDoc.Info.Subject = "Customs Permit"
                objPdfDoc.Info.Author = "iTradeConnect"
                objPdfDoc.Info.Creator = "iTradeConnect"

                ' Saving writes the file back to the same path with the protection applied. A
                ' missing source file is skipped, and it or an error makes the function return
                ' False.
                objPdfDoc.Save(strSourceFile)
                objPdfDoc.Dispose()
                objPdfDoc = Nothing
                Return True
            End If
            Return False
        Catch ex As Exception
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Return False
        Finally
            ' This only runs when an exception left the document open, because the success path
            ' already disposed it and set it to Nothing.
            If (objPdfDoc IsNot Nothing) Then
                objPdfDoc.Dispose()
                objPdfDoc = Nothing
            End If
        End Try
    End Function

    'Update on 28/2/2017
    Private Shared Function PrinterExistsXPS(Optional ByVal printerName As String = "") As Boolean
        Dim pkInstalledPrinters As String
        Dim PrinterSet As New System.Drawing.Printing.PrinterSettings

        For Each pkInstalledPrinters In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Dim pkInstalledPrinter As New System.Drawing.Printing.PrinterSettings
            ' The result depends only on printerName; with no printers installed, the loop never
            ' runs and False is returned.
            pkInstalledPrinter.PrinterName = printerName
            If pkInstalledPrinter.IsValid Then
                Return True
            End If
        Next

        Return False
    End Function
#End Region

#Region "Control Event Procedure"

    Private Sub btnSearch_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                                Handles btnSearch.Click

        Dim blnImporter As Boolean = False
        Dim blnExporter As Boolean = False
        Dim blnTransport As Boolean = False

        Try
            ' The first search creates the binding source. Later searches unbind both the source
            ' and the grid, so old results are not shown if validation stops this search.
            If mbsInPayments Is Nothing Then
                mbsInPayments = New BindingSource
            Else
                mbsInPayments.DataSource = Nothing
                dgvInTrayList.DataSource = Nothing
            End If

            ' Trim makes whitespace-only fields count as empty, so at least one of the nine fields
            ' must hold text.
            If Len(Trim(mobjReportSearch.JobNumber)) = 0 And Len(Trim(mobjReportSearch.PermitNumber)) = 0 And _
                Len(Trim(mobjReportSearch.ImporterName)) = 0 And Len(Trim(mobjReportSearch.ExporterName)) = 0 And _
                Len(Trim(mobjReportSearch.SupplierManufacturerName)) = 0 And _
                Len(Trim(mobjReportSearch.InVesselName)) = 0 And Len(Trim(mobjReportSearch.InFlightNumber)) = 0 And _
                Len(Trim(mobjReportSearch.OutVesselName)) = 0 And Len(Trim(mobjReportSearch.OutFlightNumber)) = 0 Then

                MessageBox.Show("Should fill-in any one of the search field", _
                                "InTray Explorer - Search", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                lbltViewSelected.Text = "There were (0) record(s) found."
                dgvInTrayList.Columns.Clear()
                dgvInTrayList.DataSource = Nothing
                dgvInTrayList.Refresh()

                Exit Sub
            Else
                If Len(Trim(mobjReportSearch.ImporterName)) <> 0 Then
                    If blnImporter Then

                        MessageBox.Show("Should only fill-in one Party Name at a time.", _
                                        "InTray Explorer - Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        blnImporter = True
                    End If
                End If

                ' A search may not name both an importer and an exporter. The supplier name is not
                ' part of this rule.
                If Len(Trim(mobjReportSearch.ExporterName)) <> 0 Then
                    If blnImporter Then

                        MessageBox.Show("Should only fill-in one Party Name at a time.", _
                                        "InTray Explorer - Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If

                ' At most one of in flight, out flight, in vessel and out vessel may be filled;
                ' each later field is rejected once blnTransport is set.
                If Len(Trim(mobjReportSearch.InFlightNumber)) <> 0 Then
                    blnTransport = True
                End If

                If Len(Trim(mobjReportSearch.OutFlightNumber)) <> 0 Then
                    If blnTransport Then
                        MessageBox.Show("Should only fill-in one Transport Information at a time.", _
                                        "InTray Explorer - Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        blnTransport = True
                    End If
                End If

                If Len(Trim(mobjReportSearch.InVesselName)) <> 0 Then
                    If blnTransport Then
                        MessageBox.Show("Should only fill-in one Transport Information at a time.", _
                                        "InTray Explorer - Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        blnTransport = True
                    End If
                End If

                If Len(Trim(mobjReportSearch.OutVesselName)) <> 0 Then
                    If blnTransport Then
                        MessageBox.Show("Should only fill-in one Transport Information at a time.", _
                                        "InTray Explorer - Search", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If

                'Update on 7/11/2018
                Load_FCSearchData()
            End If

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at btnSearch_Click : " + ex.Message + ". Error has been logged", "InTray Explorer - Search", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Local logging happens only for administrators, but the database log below always
            ' runs.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' The Finally block also runs on the validation Exit Sub paths, so the progress
            ' widgets are always hidden.
            Me.ToolStripProgressBar1.Visible = False
            Me.lblSearchResultInfo.Visible = False

            FlushMemory()
        End Try
    End Sub
    'Update on 18/1/2018
    Private Sub btnClearSearch_Click(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles btnClearSearch.Click
        ClearSearch()
    End Sub

    ''' <summary>
    ''' The search model and the panel controls are cleared separately, and each must be reset so
    ''' they stay in step.
    ''' </summary>
    Private Sub ClearSearch() 'Update on 4/4/2018
        mobjReportSearch.JobNumber = ""
        mobjReportSearch.PermitNumber = ""
        mobjReportSearch.ImporterName = ""
        mobjReportSearch.ExporterName = ""
        mobjReportSearch.SupplierManufacturerName = ""
        mobjReportSearch.InVesselName = ""
        mobjReportSearch.OutVesselName = ""
        mobjReportSearch.InFlightNumber = ""
        mobjReportSearch.OutFlightNumber = ""

        ' SelectedIndex -1 clears the combo box selection.
        PnlInTraySearch1.cmbExporterName.SelectedIndex = -1
        PnlInTraySearch1.cmbImporterName.SelectedIndex = -1
        PnlInTraySearch1.cmbPermitNumber.SelectedIndex = -1
        PnlInTraySearch1.cmbSupplierManufacturerName.SelectedIndex = -1
        PnlInTraySearch1.cmbJobNumber.SelectedIndex = -1

        PnlInTraySearch1.txtInFlightNumber.Text = ""
        PnlInTraySearch1.txtInVesselName.Text = ""
        PnlInTraySearch1.txtOutFlightNumber.Text = ""
        PnlInTraySearch1.txtOutVesselName.Text = ""
    End Sub

    Private Sub dgvContextMenuStrip_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvContextMenuStrip.Opened
        Try
            Dim strMsgtype As String

            ' With no selected row, SelectedRows(0) throws and the empty Catch leaves tsmDuplicate
            ' in whatever Enabled state it already had.
            strMsgtype = dgvInTrayList.SelectedRows(0).Cells("Message_Type").Value.ToString.Trim

            ' Mid is 1-based, so this tests characters 4 to 6; for example "ABCUPTX" gives "UPT".
            ' These message types, ERRORM and STATUS cannot be duplicated.
            If Mid(strMsgtype, 4, 3) = "UPT" Or strMsgtype = "ERRORM" Or strMsgtype = "STATUS" Then
                Me.tsmDuplicate.Enabled = False
            Else
                Me.tsmDuplicate.Enabled = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        ' The menu item forwards to the tool strip handler so both use the same print preview
        ' path.
        Me.PrintPreviewToolStripMenuItem_Click(Me.PrintPreviewToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub MnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrint.Click
        Me.PrintToolStripMenuItem_Click(Me.PrintToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

#End Region

End Class
