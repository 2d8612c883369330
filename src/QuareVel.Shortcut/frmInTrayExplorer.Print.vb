Imports QuareVel.DC
Imports QuareVel.UC
Imports TradEConnect.CG
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.Remoting
Imports System.Windows
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Security
Imports CreateXML.NewTradeNetDeclarationXML
Imports CrystalDecisions.Shared
Imports CalnoRix.Reports.ClsCrystalReport

Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints every selected row as one report each. Per row: load the job's record, write its data
    ''' to an XML file, read that file into a DataSet, bind and print the report, protect the PDF if
    ''' exporting, then mark the job as printed in the grid and in storage.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Dim strPath As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory
        Dim objRptDoc As ReportDocument = Nothing
        Dim intRpt As Integer = -1
        Dim strDocumentStatus As String
        Dim rs As DataSet
        Dim strRptFiles As String
        Dim strJobNo As String
        Dim strMessageType As String
        Dim strPrinterType As String
        Dim strUpdateIndicator As String
        Dim intRowIndex As Integer
        Dim intNumberOfCopies As Integer
        Dim intStartPage As Integer
        Dim intMaxPage As Integer
        Dim blnCollate As Boolean

        Try

            ' With no selected rows, the method returns before the print dialog opens, so nothing
            ' is printed or marked.
            Dim NumberOfRecord As Integer = dgvInTrayList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            If NumberOfRecord = 0 Then
                MessageBox.Show("Please select Job Number(s) to print.", "Print Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            InitilizePrintDlgControls()
            ' Cancelling the dialog prints and marks nothing, but the Finally block still runs.
            If PrintDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ToolStripProgressBar1.Visible = True
                With ToolStripProgressBar1
                    .Step = 1
                    .Value = 0
                    ' One step is performed per selected row, so Maximum equals the selection
                    ' count.
                    .Maximum = NumberOfRecord
                End With

                For Each drRow As DataGridViewRow In dgvInTrayList.SelectedRows
                    intRowIndex = drRow.Index
                    strJobNo = drRow.Cells("Job_Number").Value.ToString
                    strMessageType = drRow.Cells("Message_Type").Value.ToString
                    ' strMessageType is replaced by a long label below, so the raw code is kept
                    ' here. It is the code passed to TradeNetMessage when the printed flag is
                    ' cleared.
                    strPrinterType = drRow.Cells("Message_Type").Value.ToString


                    If dgvInTrayList.CurrentRow IsNot Nothing Then
                        intRpt = dgvInTrayList.CurrentRow.Index
                    Else
                        intRpt = drRow.Index
                    End If

                    ' A new DataSet and ReportDocument are created for each row, so one job's data
                    ' is not bound to the next job's report.
                    rs = New DataSet()
                    objRptDoc = New ReportDocument()

                    ' In view-all mode the label comes from each row's own code, status and update
                    ' indicator. Otherwise every selected row is printed as the single type picked
                    ' from the menu.
                    If mbolViewAllClicked = True Then
                        If dgvInTrayList.Columns.Contains("Document_Status") = True Then
                            strDocumentStatus = dgvInTrayList.Rows(intRowIndex).Cells("Document_Status").FormattedValue.ToString.Trim
                        End If

                        If dgvInTrayList.Columns.Contains("Update_Indicator") = True Then
                            strUpdateIndicator = dgvInTrayList.Rows(intRowIndex).Cells("Update_Indicator").FormattedValue.ToString.Trim
                        End If

                        ' The labels built here must match the Case strings in the next Select
                        ' character for character. Anything that does not match selects no report
                        ' for that row.
                        Select Case strMessageType
                            Case "ERRORM"
                                strMessageType = "ERRORM - SollaVio Error Status Message"
                            Case "STATUS"
                                If strDocumentStatus = "Rejected" Then
                                    strMessageType = "STATUSR - Rejection Message"
                                ElseIf strDocumentStatus = "Approved" Then
                                    strMessageType = "STATUSA - Cancellation Approval Message"
                                End If
                            Case "IPTPMT"
                                strMessageType = "IPTPMT - In Payment Permit"
                            Case "IPTUPT"
                                ' The three refund indicators go to the refund report. Amendment,
                                ' amendment-with-refund, cancellation and a blank indicator all
                                ' share the update-permit label.
                                If strUpdateIndicator = "Full Refund" Then
                                    strMessageType = "IPTUPT/FRF - In Payment Full Refund"
                                ElseIf strUpdateIndicator = "Partial Refund (General)" Then
                                    strMessageType = "IPTUPT/PRG - In Payment Partial Refund General"
                                ElseIf strUpdateIndicator = "Partial Refund (Specific)" Then
                                    strMessageType = "IPTUPT/PRS - In Payment Partial Refund Specific"
                                ElseIf strUpdateIndicator = "Amendment and Refund" Then
                                    strMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                                ElseIf strUpdateIndicator = "Amendment" Then
                                    strMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                                ElseIf strUpdateIndicator = "Cancellation" Then
                                    strMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                                ElseIf strMessageType = "IPTUPT" And strUpdateIndicator = "" Then
                                    strMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                                End If
                            Case "INPPMT"
                                strMessageType = "INPPMT - In Non Payment Permit"
                            Case "INPUPT"
                                strMessageType = "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                            Case "OUTPMT"
                                strMessageType = "OUTPMT - Outward Permit"
                            Case "OUTUPT"
                                strMessageType = "OUTUPT - Outward Update Permit (Amendment/CNL)"
                            Case "TNPPMT"
                                strMessageType = "TNPPMT - Transhipment/Movement Permit"
                            Case "TNPUPT"
                                strMessageType = "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                            Case "COODCI"
                                strMessageType = "COODCI - Stand-alone Certificate of Origin Permit"
                            Case "FEEMSG"
                                strMessageType = "FEEMSG - C.A Fee Collection Message"
                        End Select
                    Else
                        strMessageType = mstrItemMenuSelect
                    End If

                    ' In each case, the Write...Report call must come before ReadXml, because
                    ' ReadXml loads the file that call produces. Permit types share Data.xml with
                    ' CargoClearancePermit.rpt, and update types share AmendmentData.xml with
                    ' CargoClearanceAmendmentPermit.rpt.
                    Select Case strMessageType
                        Case "IPTPMT - In Payment Permit"
                            Dim oInPaymentPermit As New InPaymentPermit
                            oInPaymentPermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "IPTPMT")
                            WriteNewTradeNetDeclarationReport(oInPaymentPermit.InPayment.Header, oInPaymentPermit.InPayment.HeaderRemarks, oInPaymentPermit.InPayment.HeaderCustomsProcedureCodes, New Certificate, oInPaymentPermit.InPayment.Cargo, oInPaymentPermit.InPayment.CargoTransportEquipments, oInPaymentPermit.InPayment.Transports, oInPaymentPermit.InPayment.Parties, oInPaymentPermit.InPayment.Licences, oInPaymentPermit.InPayment.SupportingDocRefs, oInPaymentPermit.InPayment.Invoices, oInPaymentPermit.InPayment.Items, oInPaymentPermit.InPayment.Summary, oInPaymentPermit.Permit)
                            oInPaymentPermit = Nothing
                            rs.ReadXml(strPath & "Data.xml")
                            strRptFiles = strPath & "CargoClearancePermit.rpt"
                        Case "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                            Dim oInPaymentUpdatePermit As New InPaymentUpdatePermit
                            oInPaymentUpdatePermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "IPTUPT")
                            WriteNewTradeNetDeclarationUpdateReport(oInPaymentUpdatePermit.InPayment.Header, oInPaymentUpdatePermit.InPayment.HeaderRemarks, oInPaymentUpdatePermit.InPayment.HeaderCustomsProcedureCodes, New Certificate, oInPaymentUpdatePermit.InPayment.Cargo, oInPaymentUpdatePermit.InPayment.CargoTransportEquipments, oInPaymentUpdatePermit.InPayment.Transports, oInPaymentUpdatePermit.InPayment.Parties, oInPaymentUpdatePermit.InPayment.Licences, oInPaymentUpdatePermit.InPayment.SupportingDocRefs, oInPaymentUpdatePermit.InPayment.Invoices, oInPaymentUpdatePermit.InPayment.Items, oInPaymentUpdatePermit.InPayment.Summary, oInPaymentUpdatePermit.Permit, oInPaymentUpdatePermit.UpdateInPayment.Amendment)
                            oInPaymentUpdatePermit = Nothing
                            rs.ReadXml(strPath & "AmendmentData.xml")
                            strRptFiles = strPath & "CargoClearanceAmendmentPermit.rpt"
                        Case "IPTUPT/FRF - In Payment Full Refund", "IPTUPT/PRG - In Payment Partial Refund General", "IPTUPT/PRS - In Payment Partial Refund Specific"
                            Dim oRefund As New Refund(strJobNo, mstrCRNumber, mstrUserID, True)
                            oRefund.LoadRecord()

                            ' A refund job is only loaded and written when it has a non-blank
                            ' refund reference number. Otherwise rs stays empty for this row.
                            If Len(oRefund.RefundReferenceNumber.Trim) > 0 Then
                                Dim oHeader As New Header(strJobNo, mstrCRNumber, mstrUserID, True)
                                ' MessageType is assigned before LoadRecord, so the header is
                                ' loaded with the IPTUPT code.
                                oHeader.MessageType = "IPTUPT"
                                oHeader.LoadRecord()

                                Dim oUpdate As New Update(strJobNo, mstrCRNumber, mstrUserID, True)
                                oUpdate.LoadRecord()

                                Dim oPermit As New Permit(strJobNo, mstrCRNumber, mstrUserID)
                                oPermit.LoadRecord()

                                Dim oParties As New Parties(strJobNo, mstrCRNumber, mstrUserID, True)

                                Dim oSummary As New Summary(strJobNo, mstrCRNumber, mstrUserID, True)
                                oSummary.LoadRecord()

                                WriteNewTradeNetRefundReport(oHeader, oUpdate, oParties, oSummary, oPermit)
                                ' Unlike the other cases, this data file is read from the XML
                                ' directory, not the database directory.
                                rs.ReadXml(CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory & "RefundReason.xml")
                                strRptFiles = strPath & "RefundInformation.rpt"

                                oHeader = Nothing
                                oUpdate = Nothing
                                oPermit = Nothing
                                oSummary = Nothing
                            End If
                        Case "INPPMT - In Non Payment Permit"
                            Dim oInNonPaymentPermit As New InNonPaymentPermit
                            oInNonPaymentPermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "INPPMT")
                            WriteNewTradeNetDeclarationReport(oInNonPaymentPermit.InNonPayment.Header, oInNonPaymentPermit.InNonPayment.HeaderRemarks, oInNonPaymentPermit.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, oInNonPaymentPermit.InNonPayment.Cargo, oInNonPaymentPermit.InNonPayment.CargoTransportEquipments, oInNonPaymentPermit.InNonPayment.Transports, oInNonPaymentPermit.InNonPayment.Parties, oInNonPaymentPermit.InNonPayment.Licences, oInNonPaymentPermit.InNonPayment.SupportingDocRefs, oInNonPaymentPermit.InNonPayment.Invoices, oInNonPaymentPermit.InNonPayment.Items, oInNonPaymentPermit.InNonPayment.Summary, oInNonPaymentPermit.Permit)
                            oInNonPaymentPermit = Nothing
                            rs.ReadXml(strPath & "Data.xml")
                            strRptFiles = strPath & "CargoClearancePermit.rpt"
                        Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                            Dim oInNonPaymentUpdatePermit As New InNonPaymentUpdatePermit
                            oInNonPaymentUpdatePermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "INPUPT")
                            WriteNewTradeNetDeclarationUpdateReport(oInNonPaymentUpdatePermit.InNonPayment.Header, oInNonPaymentUpdatePermit.InNonPayment.HeaderRemarks, oInNonPaymentUpdatePermit.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, oInNonPaymentUpdatePermit.InNonPayment.Cargo, oInNonPaymentUpdatePermit.InNonPayment.CargoTransportEquipments, oInNonPaymentUpdatePermit.InNonPayment.Transports, oInNonPaymentUpdatePermit.InNonPayment.Parties, oInNonPaymentUpdatePermit.InNonPayment.Licences, oInNonPaymentUpdatePermit.InNonPayment.SupportingDocRefs, oInNonPaymentUpdatePermit.InNonPayment.Invoices, oInNonPaymentUpdatePermit.InNonPayment.Items, oInNonPaymentUpdatePermit.InNonPayment.Summary, oInNonPaymentUpdatePermit.Permit, oInNonPaymentUpdatePermit.UpdateInNonPayment.Amendment)
                            oInNonPaymentUpdatePermit = Nothing
                            rs.ReadXml(strPath & "AmendmentData.xml")
                            strRptFiles = strPath & "CargoClearanceAmendmentPermit.rpt"
                        Case "OUTPMT - Outward Permit"
                            Dim oOutwardPermit As New OutwardPermit
                            oOutwardPermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "OUTPMT")
                            ' Outward permits pass their own Certificate but an empty Invoices.
                            ' The payment and transhipment types do the opposite.
                            WriteNewTradeNetDeclarationReport(oOutwardPermit.Outward.Header, oOutwardPermit.Outward.HeaderRemarks, oOutwardPermit.Outward.HeaderCustomsProcedureCodes, oOutwardPermit.Outward.Certificate, oOutwardPermit.Outward.Cargo, oOutwardPermit.Outward.CargoTransportEquipments, oOutwardPermit.Outward.Transports, oOutwardPermit.Outward.Parties, oOutwardPermit.Outward.Licences, oOutwardPermit.Outward.SupportingDocRefs, New Invoices, oOutwardPermit.Outward.Items, oOutwardPermit.Outward.Summary, oOutwardPermit.Permit)
                            oOutwardPermit = Nothing
                            rs.ReadXml(strPath & "Data.xml")
                            strRptFiles = strPath & "CargoClearancePermit.rpt"
                        Case "OUTUPT - Outward Update Permit (Amendment/CNL)"
                            Dim oOutwardUpdatePermit As New OutwardUpdatePermit
                            oOutwardUpdatePermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "OUTUPT")
                            WriteNewTradeNetDeclarationUpdateReport(oOutwardUpdatePermit.Outward.Header, oOutwardUpdatePermit.Outward.HeaderRemarks, oOutwardUpdatePermit.Outward.HeaderCustomsProcedureCodes, oOutwardUpdatePermit.Outward.Certificate, oOutwardUpdatePermit.Outward.Cargo, oOutwardUpdatePermit.Outward.CargoTransportEquipments, oOutwardUpdatePermit.Outward.Transports, oOutwardUpdatePermit.Outward.Parties, oOutwardUpdatePermit.Outward.Licences, oOutwardUpdatePermit.Outward.SupportingDocRefs, New Invoices, oOutwardUpdatePermit.Outward.Items, oOutwardUpdatePermit.Outward.Summary, oOutwardUpdatePermit.Permit, oOutwardUpdatePermit.UpdateOutward.Amendment)
                            oOutwardUpdatePermit = Nothing
                            rs.ReadXml(strPath & "AmendmentData.xml")
                            strRptFiles = strPath & "CargoClearanceAmendmentPermit.rpt"
                        Case "TNPPMT - Transhipment/Movement Permit"
                            Dim oTranshipmentMovementPermit As New TranshipmentMovementPermit
                            oTranshipmentMovementPermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "TNPPMT")
                            WriteNewTradeNetDeclarationReport(oTranshipmentMovementPermit.TranshipmentMovement.Header, oTranshipmentMovementPermit.TranshipmentMovement.HeaderRemarks, oTranshipmentMovementPermit.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, oTranshipmentMovementPermit.TranshipmentMovement.Cargo, oTranshipmentMovementPermit.TranshipmentMovement.CargoTransportEquipments, oTranshipmentMovementPermit.TranshipmentMovement.Transports, oTranshipmentMovementPermit.TranshipmentMovement.Parties, oTranshipmentMovementPermit.TranshipmentMovement.Licences, oTranshipmentMovementPermit.TranshipmentMovement.SupportingDocRefs, New Invoices, oTranshipmentMovementPermit.TranshipmentMovement.Items, oTranshipmentMovementPermit.TranshipmentMovement.Summary, oTranshipmentMovementPermit.Permit)
                            oTranshipmentMovementPermit = Nothing
                            rs.ReadXml(strPath & "Data.xml")
                            strRptFiles = strPath & "CargoClearancePermit.rpt"
                        Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                            Dim oOutwardUpdatePermit As New TranshipmentMovementUpdatePermit
                            oOutwardUpdatePermit.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "TNPUPT")
                            WriteNewTradeNetDeclarationUpdateReport(oOutwardUpdatePermit.TranshipmentMovement.Header, oOutwardUpdatePermit.TranshipmentMovement.HeaderRemarks, oOutwardUpdatePermit.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, oOutwardUpdatePermit.TranshipmentMovement.Cargo, oOutwardUpdatePermit.TranshipmentMovement.CargoTransportEquipments, oOutwardUpdatePermit.TranshipmentMovement.Transports, oOutwardUpdatePermit.TranshipmentMovement.Parties, oOutwardUpdatePermit.TranshipmentMovement.Licences, oOutwardUpdatePermit.TranshipmentMovement.SupportingDocRefs, New Invoices, oOutwardUpdatePermit.TranshipmentMovement.Items, oOutwardUpdatePermit.TranshipmentMovement.Summary, oOutwardUpdatePermit.Permit, oOutwardUpdatePermit.UpdateTranshipmentMovement.Amendment)
                            oOutwardUpdatePermit = Nothing
                            rs.ReadXml(strPath & "AmendmentData.xml")
                            strRptFiles = strPath & "CargoClearanceAmendmentPermit.rpt"
                        Case "COODCI - Stand-alone Certificate of Origin Permit"
                            Dim oCOOApproval As New CertificateOfOriginApproval
                            oCOOApproval.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "COODCI")
                            ' A certificate of origin has no procedure codes, cargo, equipment,
                            ' licences or invoices, so empty instances fill those positions. Its
                            ' Header is passed where the other types pass Permit.
                            WriteNewTradeNetDeclarationReport(oCOOApproval.CertificateOfOrigin.Header, oCOOApproval.CertificateOfOrigin.HeaderRemarks, New HeaderCustomsProcedureCodes, New Certificate, New Cargo, New CargoTransportEquipments, oCOOApproval.CertificateOfOrigin.Transports, oCOOApproval.CertificateOfOrigin.Parties, New Licences, oCOOApproval.CertificateOfOrigin.SupportingDocRefs, New Invoices, oCOOApproval.CertificateOfOrigin.Items, oCOOApproval.CertificateOfOrigin.Summary, oCOOApproval.Header)
                            oCOOApproval = Nothing
                            rs.ReadXml(strPath & "Data.xml")
                            strRptFiles = strPath & "CertificateReceipt.rpt"
                        Case "STATUSA - Cancellation Approval Message"
                            Dim oApprovalMessage As New ApprovalMessage
                            oApprovalMessage.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "STATUS", "A")
                            WriteApprovalMessageReport(oApprovalMessage)
                            oApprovalMessage = Nothing
                            rs.ReadXml(strPath & "ApprovalMessageData.xml")
                            strRptFiles = strPath & "crpApprovalMessage.rpt"
                        Case "STATUSR - Rejection Message"
                            Dim oRejectionMessage As New RejectionMessage
                            oRejectionMessage.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "STATUS", "R")
                            WriteRejectionMessageReport(oRejectionMessage)
                            oRejectionMessage = Nothing
                            rs.ReadXml(strPath & "RejectionMessageData.xml")
                            strRptFiles = strPath & "crpRejectionMessage.rpt"
                        Case "ERRORM - SollaVio Error Status Message"
                            Dim oErrorMessage As New ErrorMessage
                            oErrorMessage.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "ERRORM")
                            WriteErrorMessageReport(oErrorMessage)
                            oErrorMessage = Nothing
                            rs.ReadXml(strPath & "ErrorMessageData.xml")
                            strRptFiles = strPath & "crpErrorMessage.rpt"
                        Case "FEEMSG - C.A Fee Collection Message"
                            Dim oFeeMessage As New FeeMessage
                            oFeeMessage.LoadRecord(strJobNo, mstrCRNumber, mstrUserID)
                            WriteFeeMessageReport(oFeeMessage)
                            oFeeMessage = Nothing
                            rs.ReadXml(strPath & "FeeMessageData.xml")
                            strRptFiles = strPath & "crpFeeMessage.rpt"
                    End Select

                    ' Copies, page range and collation are read from the same dialog settings for
                    ' every row, so all jobs print alike.
                    intNumberOfCopies = PrintDlg.PrinterSettings.Copies
                    intStartPage = PrintDlg.PrinterSettings.FromPage
                    intMaxPage = PrintDlg.PrinterSettings.ToPage
                    Dim strPrinterName As String = PrintDlg.PrinterSettings.PrinterName
                    blnCollate = PrintDlg.PrinterSettings.Collate

                    If PrintDlg.PrinterSettings.PrinterName = mstrExportPrinterName Then
                        ' Existing *.pdf.lnk shortcuts in the Recent folder are deleted before
                        ' each PDF print. A failed delete is ignored and printing goes on.
                        PrintDlg.PrinterSettings.PrintToFile = True
                        Dim downloadsFolderPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Recent)

                        Try
                            For Each pdfShortcut As String In System.IO.Directory.GetFiles(downloadsFolderPath, "*.pdf.lnk")
                                System.IO.File.Delete(pdfShortcut)
                            Next
                        Catch ex As Exception

                        End Try
                    End If

                    With objRptDoc

                        ' The report is loaded, bound to rs, then refreshed. SetDataSource needs
                        ' the loaded report, and Refresh must see the new data.
                        .Load(strRptFiles, OpenReportMethod.OpenReportByDefault)
                        .SetDataSource(rs)

                        ' Refresh the report.
                        .Refresh()

                        ' The job number is set as the print file name on the dialog's settings.
                        PrintDlg.PrinterSettings.PrintFileName = strJobNo

                        ' Printer, paper source, size, orientation and duplex are copied from the
                        ' dialog onto the report's own print options, because PrintToPrinter uses
                        ' those options.
                        .PrintOptions.PrinterName = PrintDlg.PrinterSettings.PrinterName
                        .PrintOptions.PaperSource = PrintDlg.PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                        .PrintOptions.PaperSize = PrintDlg.PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                        .PrintOptions.PaperOrientation = PrintDlg.PrinterSettings.DefaultPageSettings.Landscape
                        .PrintOptions.PrinterDuplex = PrintDlg.PrinterSettings.DefaultPageSettings.PrinterSettings.Duplex
                        .PrintToPrinter(intNumberOfCopies, blnCollate, intStartPage, intMaxPage)
                        ' Lets the form repaint and the progress bar update between jobs.
                        Application.DoEvents()

                    End With

                    ' The report is closed and disposed before the next row creates a new one.
                    objRptDoc.Close()
                    objRptDoc.Dispose()

                    If PrintDlg.PrinterSettings.PrinterName = mstrExportPrinterName Then
                        ' Waits 1000 ms before asking for the last printed document name. If the
                        ' name comes back empty, no protection is applied and the file stays as
                        ' printed.
                        System.Threading.Thread.Sleep(1000)

                        ' Get the name of the last document printed
                        Dim lastDocumentName As String = GetLastPrintDocumentName()


                        If Not String.IsNullOrEmpty(lastDocumentName) Then
                            PerformApplyPDFProtection(lastDocumentName)
                        End If
                    End If

                    If intRowIndex > 0 Then
                        ' Clearing the indicator cell and setting a regular font marks the row as
                        ' printed in the grid.
                        dgvInTrayList.Rows(intRowIndex).Cells("Permit_Print_Indicator").Value = 0

                        dgvInTrayList.Rows(intRowIndex).DefaultCellStyle.Font = New Font(dgvInTrayList.DefaultCellStyle.Font.Name.ToString, dgvInTrayList.DefaultCellStyle.Font.Size, FontStyle.Regular, GraphicsUnit.Point, 0)
                    End If

                    ' The stored message is found by the raw code, and its print indicator is
                    ' cleared and saved. This happens after printing, whether or not PDF
                    ' protection was applied.
                    Dim oTradeNetMessage As New TradeNetMessage(strJobNo, mstrCRNumber, mstrUserID, strPrinterType, True)
                    oTradeNetMessage.LoadRecord()
                    oTradeNetMessage.PermitPrintIndicator = False
                    oTradeNetMessage.Update()
                    oTradeNetMessage = Nothing

                    ' Keeps the row selected after it has been processed.
                    drRow.Selected = True
                    ' One step per row, so the bar reaches Maximum after the last selected row.
                    ToolStripProgressBar1.PerformStep()
                Next

                MessageBox.Show("CCP Document(s) printed successfully.", "Print Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception
            ' The exception is logged without a prompt only when the user is in the Administrator
            ' role. It is always written to the error database.
            MessageBox.Show("TradEConnect Error at PrintPreviewToolStripMenuItem_Click : " & ex.Message & ". Error has been logged", "Print Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs after success, cancel or error, so the progress bar is always hidden again.
            ToolStripProgressBar1.Visible = False
            FlushMemory()

            ' The dialog is reset and disposed after every click. InitilizePrintDlgControls is
            ' called at the start of each print.
            PrintDlg.Reset()
            PrintDlg.Dispose()


        End Try

    End Sub

    ''' <summary>
    ''' Gives the print routine a fresh print dialog; the routine resets and disposes it after each
    ''' run.
    ''' </summary>
    Private Sub InitilizePrintDlgControls()
        PrintDlg = New System.Windows.Forms.PrintDialog
        PrintDlg.AllowSomePages = True
        PrintDlg.UseEXDialog = True
    End Sub

    ''' <summary>
    ''' Shows the selected row's permit or reply message in the report viewer: its report data is
    ''' written first, then the viewer reads it under the key of the row's message type.
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Try
            If dgvInTrayList.SelectedRows.Count <> 1 Then
                MessageBox.Show("Please select only 1 record.", "Print Preview Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim drRow As DataGridViewRow = dgvInTrayList.SelectedRows(0)
            Dim strJobNo As String = drRow.Cells("Job_Number").Value.ToString
            Dim strReport As String = drRow.Cells("Message_Type").Value.ToString.Trim
            Select Case strReport
                Case "IPTPMT"
                    Dim o As New InPaymentPermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "IPTPMT")
                    WriteNewTradeNetDeclarationReport(o.InPayment.Header, o.InPayment.HeaderRemarks, o.InPayment.HeaderCustomsProcedureCodes, New Certificate, o.InPayment.Cargo, o.InPayment.CargoTransportEquipments, o.InPayment.Transports, o.InPayment.Parties, o.InPayment.Licences, o.InPayment.SupportingDocRefs, o.InPayment.Invoices, o.InPayment.Items, o.InPayment.Summary, o.Permit)
                Case "IPTUPT"
                    Dim o As New InPaymentUpdatePermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "IPTUPT")
                    WriteNewTradeNetDeclarationUpdateReport(o.InPayment.Header, o.InPayment.HeaderRemarks, o.InPayment.HeaderCustomsProcedureCodes, New Certificate, o.InPayment.Cargo, o.InPayment.CargoTransportEquipments, o.InPayment.Transports, o.InPayment.Parties, o.InPayment.Licences, o.InPayment.SupportingDocRefs, o.InPayment.Invoices, o.InPayment.Items, o.InPayment.Summary, o.Permit, o.UpdateInPayment.Amendment)
                Case "INPPMT"
                    Dim o As New InNonPaymentPermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "INPPMT")
                    WriteNewTradeNetDeclarationReport(o.InNonPayment.Header, o.InNonPayment.HeaderRemarks, o.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, o.InNonPayment.Cargo, o.InNonPayment.CargoTransportEquipments, o.InNonPayment.Transports, o.InNonPayment.Parties, o.InNonPayment.Licences, o.InNonPayment.SupportingDocRefs, o.InNonPayment.Invoices, o.InNonPayment.Items, o.InNonPayment.Summary, o.Permit)
                Case "INPUPT"
                    Dim o As New InNonPaymentUpdatePermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "INPUPT")
                    WriteNewTradeNetDeclarationUpdateReport(o.InNonPayment.Header, o.InNonPayment.HeaderRemarks, o.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, o.InNonPayment.Cargo, o.InNonPayment.CargoTransportEquipments, o.InNonPayment.Transports, o.InNonPayment.Parties, o.InNonPayment.Licences, o.InNonPayment.SupportingDocRefs, o.InNonPayment.Invoices, o.InNonPayment.Items, o.InNonPayment.Summary, o.Permit, o.UpdateInNonPayment.Amendment)
                Case "OUTPMT"
                    Dim o As New OutwardPermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "OUTPMT")
                    WriteNewTradeNetDeclarationReport(o.Outward.Header, o.Outward.HeaderRemarks, o.Outward.HeaderCustomsProcedureCodes, o.Outward.Certificate, o.Outward.Cargo, o.Outward.CargoTransportEquipments, o.Outward.Transports, o.Outward.Parties, o.Outward.Licences, o.Outward.SupportingDocRefs, New Invoices, o.Outward.Items, o.Outward.Summary, o.Permit)
                Case "OUTUPT"
                    Dim o As New OutwardUpdatePermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "OUTUPT")
                    WriteNewTradeNetDeclarationUpdateReport(o.Outward.Header, o.Outward.HeaderRemarks, o.Outward.HeaderCustomsProcedureCodes, o.Outward.Certificate, o.Outward.Cargo, o.Outward.CargoTransportEquipments, o.Outward.Transports, o.Outward.Parties, o.Outward.Licences, o.Outward.SupportingDocRefs, New Invoices, o.Outward.Items, o.Outward.Summary, o.Permit, o.UpdateOutward.Amendment)
                Case "TNPPMT"
                    Dim o As New TranshipmentMovementPermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "TNPPMT")
                    WriteNewTradeNetDeclarationReport(o.TranshipmentMovement.Header, o.TranshipmentMovement.HeaderRemarks, o.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, o.TranshipmentMovement.Cargo, o.TranshipmentMovement.CargoTransportEquipments, o.TranshipmentMovement.Transports, o.TranshipmentMovement.Parties, o.TranshipmentMovement.Licences, o.TranshipmentMovement.SupportingDocRefs, New Invoices, o.TranshipmentMovement.Items, o.TranshipmentMovement.Summary, o.Permit)
                Case "TNPUPT"
                    Dim o As New TranshipmentMovementUpdatePermit
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "TNPUPT")
                    WriteNewTradeNetDeclarationUpdateReport(o.TranshipmentMovement.Header, o.TranshipmentMovement.HeaderRemarks, o.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, o.TranshipmentMovement.Cargo, o.TranshipmentMovement.CargoTransportEquipments, o.TranshipmentMovement.Transports, o.TranshipmentMovement.Parties, o.TranshipmentMovement.Licences, o.TranshipmentMovement.SupportingDocRefs, New Invoices, o.TranshipmentMovement.Items, o.TranshipmentMovement.Summary, o.Permit, o.UpdateTranshipmentMovement.Amendment)
                Case "COODCI"
                    Dim o As New CertificateOfOriginApproval
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "COODCI")
                    WriteNewTradeNetDeclarationReport(o.CertificateOfOrigin.Header, o.CertificateOfOrigin.HeaderRemarks, New HeaderCustomsProcedureCodes, New Certificate, New Cargo, New CargoTransportEquipments, o.CertificateOfOrigin.Transports, o.CertificateOfOrigin.Parties, New Licences, o.CertificateOfOrigin.SupportingDocRefs, New Invoices, o.CertificateOfOrigin.Items, o.CertificateOfOrigin.Summary, o.Header)
                Case "STATUS"
                    If drRow.Cells("Document_Status").Value.ToString.Trim = "Rejected" Then
                        Dim o As New RejectionMessage
                        o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "STATUS", "R")
                        WriteRejectionMessageReport(o)
                        strReport = "STATUSR"
                    Else
                        Dim o As New ApprovalMessage
                        o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "STATUS", "A")
                        WriteApprovalMessageReport(o)
                        strReport = "STATUSA"
                    End If
                Case "ERRORM"
                    Dim o As New ErrorMessage
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID, "ERRORM")
                    WriteErrorMessageReport(o)
                Case "FEEMSG"
                    Dim o As New FeeMessage
                    o.LoadRecord(strJobNo, mstrCRNumber, mstrUserID)
                    WriteFeeMessageReport(o)
                Case Else
                    Exit Sub
            End Select
            If mfrmCCP IsNot Nothing AndAlso Not mfrmCCP.IsDisposed Then mfrmCCP.Dispose()
            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer(strReport)
            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at InTray Print Preview: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

End Class
