' Shows a Crystal Reports document in a viewer form and exports it as a PDF through a Windows
' print-to-PDF printer. The constructor maps a report name to an XML data file and an .rpt layout,
' then binds them to the viewer. On export the report is printed to the PDF printer, and the new
' PDF's path is found through the shortcut Windows leaves in the Recent folder. That PDF is then
' reopened with PdfSharp to set permissions and metadata. When the form closes after an export,
' the most recent shortcut target from today is protected again and memory is trimmed.
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CrystalDecisions.CrystalReports.Engine
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PdfSharp.Pdf.Security
Imports System.IO
Imports System.Drawing.Printing
Public Class frmReportViewer
    ''' <summary>
    ''' Printer used by the export path; PrinterExists is checked against this name before printing,
    ''' and the error message names the same printer.
    ''' </summary>
    Private Const mstrExportPrinterName As String = "Microsoft Print to PDF"
    ''' <summary>
    ''' Win32 call used at close; passing -1 for both sizes asks Windows to trim the process working
    ''' set as far as it can.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer
    ''' <summary>
    ''' Standalone entry point; with an empty report name no Case matches, so no data file is read
    ''' and no .rpt is loaded.
    ''' </summary>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmReportViewer())
    End Sub
    ''' <summary>
    ''' Raised when the viewer's own Print button is clicked and again after a successful export, so
    ''' listeners cannot tell the two apart.
    ''' </summary>
    Public Event PrintButtonClicked()
    Private mcrReportDocument As ReportDocument
    Private mDsReport As DataSet
    Private mstrReportPath As String = ""
    Private mstrReportDataFile As String = ""
    Private mbolPrintButtonClicked As Boolean
    ''' <summary>
    ''' Set by the export button and read in FormClosing, which only re-protects the PDF and trims
    ''' memory when it is True.
    ''' </summary>
    Private mbolExportButtonClicked As Boolean
    Private mobjTradeNetMessage As QuareVel.UC.TradeNetMessage

    ''' <summary>
    ''' Builds the viewer for one report name; bolPermitPreview only matters for the permit group,
    ''' where it selects the preview layout.
    ''' </summary>
    Public Sub New(Optional ByVal strReportName As String = "", _
                   Optional ByVal bolPermitPreview As Boolean = False)
        InitializeComponent()
        mcrReportDocument = New ReportDocument
        mDsReport = New DataSet
        ' File names are appended with plain "+", so this directory value must already end with a
        ' path separator for the XML and .rpt paths to resolve.
        mstrReportPath = getDatabaseDirectory
        ' Matching uses the trimmed name, so " IPTPMT " still selects the permit report; a name
        ' matching no Case leaves mDsReport empty and the document unloaded.
        Select Case Trim(strReportName)
            'Select the Crystal Report according to the report name.
            Case "IPTPMT", "INPPMT", "OUTPMT", "TNPPMT"
                ' Data.xml is shared by the permit, certificate-receipt and summary reports; each
                ' reads the file fresh into an empty DataSet.
                mstrReportDataFile = mstrReportPath + "Data.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                ' For example, "IPTPMT" with bolPermitPreview True loads
                ' CargoClearancePermitPreview.rpt with Data.xml; with False it loads
                ' CargoClearancePermit.rpt.
                If bolPermitPreview Then
                    mcrReportDocument.Load(mstrReportPath + "CargoClearancePermitPreview.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    mcrReportDocument.Load(mstrReportPath + "CargoClearancePermit.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                End If
            Case "IPTUPT", "INPUPT", "OUTUPT", "TNPUPT"
                mstrReportDataFile = mstrReportPath + "AmendmentData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "CargoClearanceAmendmentPermit.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "IPTUPTR"
                mstrReportDataFile = mstrReportPath + "RefundData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "RefundInformation.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "COODCI"
                mstrReportDataFile = mstrReportPath + "Data.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "CertificateReceipt.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "STATUSA"
                mstrReportDataFile = mstrReportPath + "ApprovalMessageData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "crpApprovalMessage.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "STATUSR"
                mstrReportDataFile = mstrReportPath + "RejectionMessageData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "crpRejectionMessage.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "ERRORM"
                mstrReportDataFile = mstrReportPath + "ErrorMessageData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "crpErrorMessage.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "FEEMSG"
                mstrReportDataFile = mstrReportPath + "FeeMessageData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "crpFeeMessage.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "SUMMARY"
                mstrReportDataFile = mstrReportPath + "Data.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "DeclarationSummary.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "SendReceive"
                mstrReportDataFile = mstrReportPath + "MHXData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "rptSend.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "Party"
                mstrReportDataFile = mstrReportPath + "PartyTrader.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "PartyTrader.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "PartyUEN"
                mstrReportDataFile = mstrReportPath + "PartyTrader.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "UENPartyTrader.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "Currency"
                mstrReportDataFile = mstrReportPath + "Currency.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "CurrencyReport.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "CertificateOfOrigin"
                mstrReportDataFile = mstrReportPath + "CertificateOfOriginData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "CertificateOfOriginReport.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Case "CertificateOfOrigin18"
                mstrReportDataFile = mstrReportPath + "CertificateOfOriginData.xml"
                mDsReport.ReadXml(mstrReportDataFile)
                mcrReportDocument.Load(mstrReportPath + "CertificateOfOriginReport18.rpt", CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
        End Select
        ' The test uses the untrimmed name; a name containing ".rpt" skips printer setup, data
        ' binding and the Print button hook entirely.
        If Not strReportName.Contains(".rpt") Then
            Dim objPtrS As System.Drawing.Printing.PrinterSettings.StringCollection
            objPtrS = PrinterSettings.InstalledPrinters
            ' Printer defaults are only copied when at least one printer is installed, since
            ' PrintDlg's default page settings need a printer to read from.
            If objPtrS IsNot Nothing AndAlso _
               objPtrS.Count > 0 Then
                With Me.mcrReportDocument
                    ' RawKind is the numeric paper code, cast straight to the Crystal enum, so the
                    ' two must share the same numbering for the size to carry over.
                    .PrintOptions.PaperSize = CType(PrintDlg.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, CrystalDecisions.Shared.PaperSize)
                    .PrintOptions.PaperSource = CType(PrintDlg.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, CrystalDecisions.Shared.PaperSource)
                    .PrintOptions.PrinterName = PrintDlg.PrinterSettings.PrinterName
                End With
            End If
            'Reset Data to prevent type mismatch error during Show Report.
            mcrReportDocument.SetDataSource(mDsReport)
            ' Refresh after binding so the viewer renders from the DataSet that was just read
            ' rather than any data saved in the .rpt.
            mcrReportDocument.Refresh()
            crv.ReportSource = mcrReportDocument
            Dim objControl As System.Windows.Forms.Control
            ' Searches the viewer's child ToolStrips for its built-in Print button so clicks can
            ' be forwarded as PrintButtonClicked.
            For Each objControl In crv.Controls
                If TypeOf (objControl) Is ToolStrip Then
                    For Each objToolStripItem As Object In CType(objControl, ToolStrip).Items
                        ' The button is found only by its tooltip text; Exit For leaves just the
                        ' inner item loop, so each ToolStrip is searched.
                        If TypeOf (objToolStripItem) Is ToolStripButton AndAlso _
                            CType(objToolStripItem, ToolStripButton).ToolTipText = "Print Report" Then
                            Dim objToolStrip As ToolStripButton = CType(objToolStripItem, ToolStripButton)
                            AddHandler objToolStrip.Click, AddressOf printButton_Click
                            Exit For
                        End If
                    Next
                End If
            Next
            strReportName = Nothing
        End If
    End Sub
    Private Sub printButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent PrintButtonClicked()
    End Sub
    Private Sub frmReportViewer_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Close-time work runs only after an export click, whether or not that export succeeded.
        If mbolExportButtonClicked Then
            ' Returns Nothing when no PDF shortcut from today exists, in which case no file is
            ' modified.
            Dim strDocument As String = GetLastPrintDocumentName()
            If Not String.IsNullOrEmpty(strDocument) Then
                PerformApplyPDFProtection(strDocument)
            End If

            ' Forcing collection and finalizers first frees released report and PDF objects before
            ' the working set is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()

            If Environment.OSVersion.Platform = System.PlatformID.Win32NT Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)

                ' Also trims every running process with this exact name; the handle requires
                ' rights to set quota on that process.
                For Each objProcess As Process In System.Diagnostics.Process.GetProcessesByName("TradEConnect")
                    SetProcessWorkingSetSize(objProcess.Handle, -1, -1)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the loaded report to the PDF printer, locates the file it wrote, then sets its
    ''' permissions and metadata.
    ''' </summary>
    Private Sub ToolStripExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripExport.Click
        Dim objPrinterInfo As PrinterSettings
        Dim appFileArray() As String
        Dim strLastFileName As String
        Dim objIDoc As PdfSharp.Pdf.PdfDocument = Nothing

        Me.Cursor = Cursors.WaitCursor
        ' Set before any checks, so FormClosing later re-protects the latest PDF even if this
        ' export fails.
        mbolExportButtonClicked = True

        Try
            If Not IsNothing(mcrReportDocument) Then
                If mcrReportDocument.IsLoaded Then
                    Dim strRecentDocumentsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Recent)
                    Dim strPdfFile As String

                    ' Deleting all .pdf.lnk file from recent document folder ' start
                    Try
                        ' Clearing old PDF shortcuts first means any shortcut found after printing
                        ' was most likely made by this export; a failed delete is ignored.
                        For Each strPdfFile In Directory.GetFiles(strRecentDocumentsPath, "*.pdf.lnk")
                            System.IO.File.Delete(strPdfFile)
                        Next
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                    End Try
                    ' Deleting all .pdf.lnk file from recent document folder ' end

                    If PrinterExists(mstrExportPrinterName) Then
                        objPrinterInfo = New PrinterSettings
                        objPrinterInfo.PrinterName = mstrExportPrinterName
                        mcrReportDocument.PrintOptions.PrinterName = objPrinterInfo.PrinterName
                        ' One copy, uncollated; start and end page 0 print the whole report.
                        mcrReportDocument.PrintToPrinter(1, False, 0, 0)
                        Application.DoEvents()

                        ' Delay for 1 Sec. for expoting PDF document to Permit Image folder.
                        System.Threading.Thread.Sleep(1000)

                        ' Waits a second first because the shortcut may not exist yet when
                        ' PrintToPrinter returns.
                        appFileArray = Directory.GetFiles(strRecentDocumentsPath, "*.pdf.lnk")

                        For Each strLinkFile As String In appFileArray
                            Dim myFileDate As Date

                            ' Strips the time so the date compares equal to Date.Today; a shortcut
                            ' created today at 14:32 matches, one from yesterday does not.
                            myFileDate = CDate(Directory.GetCreationTime(strLinkFile).ToShortDateString())

                            If (myFileDate = Date.Today) Then
                                ' CreateShortcut on an existing .lnk path loads that shortcut, so
                                ' TargetPath gives the PDF file it points to.
                                Dim objShell As Object = CreateObject("WScript.Shell")
                                Dim objShortcut = objShell.CreateShortcut(strLinkFile)

                                strLastFileName = objShortcut.TargetPath
                                objShell = Nothing

                                Exit For
                            End If
                        Next

                        Try
                            ' If no shortcut from today was found, strLastFileName is Nothing,
                            ' File.Exists returns False and the export ends silently.
                            If File.Exists(strLastFileName) Then
                                ' ### Apply password on PDF ' start
                                objIDoc = PdfReader.Open(strLastFileName, PdfDocumentOpenMode.Modify)
                                With objIDoc.SecuritySettings
                                    ' Setting an owner password with no user password makes
                                    ' PdfSharp encrypt on save: the file opens freely but only
                                    ' print and extract are allowed.
                                    .OwnerPassword = "<PDF_OWNER_PASSWORD>"
                                    .PermitPrint = True
                                    .PermitFullQualityPrint = True
                                    .PermitExtractContent = True
                                    .PermitAnnotations = False
                                    .PermitAssembleDocument = False
                                    .PermitFormsFill = False
                                    .PermitModifyDocument = False
                                End With
                                With objIDoc
                                    .Options.NoCompression = False
                                    .Options.ColorMode = PdfSharp.Pdf.PdfColorMode.Rgb
                                    .Info.Title = "iTradeConnect- Cargo Clearance Permit (CCP)"
                                    .Info.CreationDate = DateTime.Now
                                    .Info.Subject = "Customs Permit"
                                    .Info.Author = "iTradeConnect"
                                    .Info.Creator = "iTradeConnect"
                                    ' Saves over the same file, so the protected PDF replaces the
                                    ' one the printer wrote.
                                    .Save(strLastFileName)
                                    .Dispose()
                                    objIDoc = Nothing
                                End With
                                ' ### Apply password on PDF ' end
                                Me.Cursor = Cursors.Default

                                MessageBox.Show("Permit/Status (" + strLastFileName + ") exported successfully.", "TradeConnect Export - Permit/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                RaiseEvent PrintButtonClicked()
                                mbolExportButtonClicked = True
                            End If
                        Catch ex As Exception
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("TradeConnect Export Error: " + ex.Message, "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    Else
                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Export Failed, System cannot find the specified 'Microsoft Print to PDF' printer. Please install and Try again.", "TradeConnect Export - Permit/Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    MessageBox.Show("TradeConnect export error on loading file.", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradeConnect Export Error: " + ex.Message, "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Always restores the cursor and disposes the PDF if an exception left it open; the
            ' normal path sets objIDoc to Nothing after its own Dispose.
            Me.Cursor = Cursors.Default
            If Not objIDoc Is Nothing Then
                objIDoc.Dispose()
                objIDoc = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same permissions and metadata as the export. A missing file is skipped, and it
    ''' or an error, which is logged, makes the function return False.
    ''' </summary>
    Private Shared Function PerformApplyPDFProtection(ByVal strSourceFile As String) As Boolean
        Dim objIDoc As PdfSharp.Pdf.PdfDocument = Nothing
        Dim ex As Exception

        Try
            If File.Exists(strSourceFile) Then
                ' Modify mode is needed because the document is saved back to the same path.
                objIDoc = PdfReader.Open(strSourceFile, PdfDocumentOpenMode.Modify)

                With objIDoc.SecuritySettings
                    .OwnerPassword = "<PDF_OWNER_PASSWORD>"
                    .PermitPrint = True
                    .PermitFullQualityPrint = True
                    .PermitExtractContent = True
                    .PermitAnnotations = False
                    .PermitAssembleDocument = False
                    .PermitFormsFill = False
                    .PermitModifyDocument = False
                End With
                With objIDoc
                    .Options.NoCompression = False
                    .Options.ColorMode = PdfSharp.Pdf.PdfColorMode.Rgb
                    .Info.Title = "iTradeConnect- Cargo Clearance Permit (CCP)"
                    .Info.CreationDate = DateTime.Now
                    .Info.Subject = "Customs Permit"
                    .Info.Author = "iTradeConnect"
                    .Info.Creator = "iTradeConnect"
                    .Save(strSourceFile)
                    .Dispose()
                    objIDoc = Nothing
                End With
                Return True
            End If
            Return False
        Catch ex
            ' Catch ex binds to the local declared above; the failure is logged and the caller
            ' gets False instead of an exception.
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Return False
        Finally
            If Not objIDoc Is Nothing Then
                objIDoc.Dispose()
                objIDoc = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns True on the first loop pass when a PrinterSettings given printerName is valid; with
    ''' no printers installed the loop never runs and False is returned.
    ''' </summary>
    Private Function PrinterExists(ByVal printerName As String) As Boolean
        Dim objPrinters As New PrinterSettings

        For Each printer As String In PrinterSettings.InstalledPrinters
            Dim settings As New PrinterSettings
            settings.PrinterName = printerName

            If settings.IsValid Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Finds the target of the first PDF shortcut created today in the Recent folder, using the
    ''' order FileInfoComparer gives the array.
    ''' </summary>
    Private Function GetLastPrintDocumentName() As String
        Dim strLastFileName As String = Nothing
        Try
            Dim strPDFTarget As String
            Dim strPDFFileNamePath As String
            Dim appFileArray() As String

            strPDFFileNamePath = Environment.GetFolderPath(Environment.SpecialFolder.Recent)
            appFileArray = Directory.GetFiles(strPDFFileNamePath, "*.pdf.lnk")
            ' The sort decides which of several of today's shortcuts is chosen, since the loop
            ' stops at the first match.
            Array.Sort(appFileArray, New FileInfoComparer())

            For Each strLinkFile As String In appFileArray
                Dim myFileDate As Date

                ' Same date check as the export path: only shortcuts created on today's date are
                ' considered.
                myFileDate = CDate(Directory.GetCreationTime(strLinkFile).ToShortDateString())

                If (myFileDate = Date.Today) Then
                    Dim objShell As Object = CreateObject("WScript.Shell")
                    Dim objShortcut = objShell.CreateShortcut(strLinkFile)

                    strLastFileName = objShortcut.TargetPath
                    strPDFTarget = Path.GetPathRoot(strLastFileName)
                    objShell = Nothing

                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        ' Any exception is swallowed, so callers get Nothing or the path found before the failure
        ' and must test for an empty value.
        Return strLastFileName
    End Function
End Class
