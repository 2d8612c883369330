Option Strict Off
Option Explicit On

Imports CalnoRix.Utilities
Imports CalnoRix.Reports

Imports System.IO
Imports Microsoft.VisualBasic.ApplicationServices

Imports Word = Microsoft.Office.Interop.Word

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

#Region " Member Variables "

#End Region

#Region " Export Permit "
    ''' <summary>
    ''' Exports each selected in-tray row to an XPS file in a folder chosen by the user. For each
    ''' row it builds the report data, renders the matching report to RTF, converts the RTF to XPS
    ''' through Word, and then deletes the RTF.
    ''' </summary>
    Private Sub tsmExportPermit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExportPermit.Click

        Dim lstrDocStatus As String, lstrFolderPath As String, lstrUpdateIndicator As String
        Dim lRow As DataGridViewRow
        Try

            Dim lpsSetting As New System.Drawing.Printing.PrinterSettings

            With fbdExport
                If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    lstrFolderPath = .SelectedPath
                    ' A separator is appended so the job number can be concatenated straight onto
                    ' the folder. For example, C:\Out becomes C:\Out/ and then C:\Out/J123.xps.
                    If Not lstrFolderPath.EndsWith("\") Then lstrFolderPath = lstrFolderPath & System.IO.Path.AltDirectorySeparatorChar
                Else : Exit Sub
                End If
            End With

            ' The folder is created if it is missing so the RTF and XPS writes have a destination.
            If Not Directory.Exists(lstrFolderPath) Then Directory.CreateDirectory(lstrFolderPath)

            ' The number of selected rows sets the progress bar maximum. Zero selected rows shows
            ' a message and returns before the wait cursor is set.
            Dim ColTotal As Integer = dgvInTrayList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            If ColTotal = 0 Then
                MessageBox.Show("Please select Job Number(s) to Export.", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The wait cursor is set only after the folder and selection checks, so those early
            ' exits leave the cursor unchanged.
            Me.Cursor = Cursors.WaitCursor

            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ' One PerformStep per completed row, so Maximum equals the selected row count, for
            ' example 5 rows means 5 steps.
            ToolStripProgressBar1.Maximum = ColTotal


            For Each lRow In dgvInTrayList.SelectedRows
                Dim ldsData As DataSet
                Dim lrpDoc As ReportDocument


                ' A row index of -1 ends the loop rather than skipping that row.
                If lRow.Index = -1 Then Exit For

                Dim lstrJobNumber As String
                Dim lstrMessageType As String
                Dim lstrPermitNumber As String
                Dim RowIndex As Integer

                RowIndex = lRow.Index

                ' ToString on a DBNull cell value yields an empty string. A cell whose Value is
                ' Nothing throws, and the outer handler then stops the export.
                lstrJobNumber = lRow.Cells("Job_Number").Value.ToString
                lstrMessageType = lRow.Cells("Message_Type").Value.ToString
                lstrPermitNumber = lRow.Cells("Permit_Number").Value.ToString

                ldsData = New DataSet
                ' A fresh data set and report are created for every row. If no case below loads
                ' the report, IsLoaded stays False.
                lrpDoc = New ReportDocument
                Try

                ' The output name is the folder plus the job number plus ".xps". Two selected rows
                ' with the same job number write to the same file, and the later row replaces the
                ' earlier one.
                Dim lstrFileName As String = lstrFolderPath & lstrJobNumber & mstrDefaultExportFormatXPS

                ' In View All mode the report type is worked out per row from Message_Type,
                ' Document_Status and Update_Indicator. Otherwise every selected row uses the
                ' single label held in mstrItemMenuSelect.
                If mbolViewAllClicked Then

                    ' lstrDocStatus and lstrUpdateIndicator are declared outside the loop. When a
                    ' column is absent they keep the value read for the previous row, and on the
                    ' first row they are Nothing.
                    If dgvInTrayList.Columns.Contains("Document_Status") Then
                        lstrDocStatus = dgvInTrayList.Rows(RowIndex).Cells("Document_Status").FormattedValue.ToString.Trim
                    End If
                    If dgvInTrayList.Columns.Contains("Update_Indicator") Then
                        lstrUpdateIndicator = dgvInTrayList.Rows(RowIndex).Cells("Update_Indicator").FormattedValue.ToString.Trim
                    End If

                    ' This maps each short message code to the full label used by the Select Case
                    ' further down. A label must match one of those Case strings character for
                    ' character, or the row falls into the unloaded-report path.
                    Select Case lstrMessageType
                        Case "ERRORM"
                            lstrMessageType = "ERRORM - SollaVio Error Status Message"
                        Case "STATUS"
                            ' A STATUS row whose document status is neither Rejected nor Approved
                            ' keeps the bare "STATUS" value. No report case matches it, so the
                            ' export stops at that row.
                            If lstrDocStatus = "Rejected" Then
                                lstrMessageType = "STATUSR - Rejection Message"
                            ElseIf lstrDocStatus = "Approved" Then
                                lstrMessageType = "STATUSA - Cancellation Approval Message"
                            End If
                        Case "IPTPMT"
                            lstrMessageType = "IPTPMT - In Payment Permit"
                        Case "IPTUPT"
                            ' The three refund indicators select the refund report. Amendment and
                            ' Refund, Amendment, Cancellation and a blank indicator all resolve to
                            ' the same update permit label and report.
                            If lstrUpdateIndicator = "Full Refund" Then
                                lstrMessageType = "IPTUPT/FRF - In Payment Full Refund"
                            ElseIf lstrUpdateIndicator = "Partial Refund (General)" Then
                                lstrMessageType = "IPTUPT/PRG - In Payment Partial Refund General"
                            ElseIf lstrUpdateIndicator = "Partial Refund (Specific)" Then
                                lstrMessageType = "IPTUPT/PRS - In Payment Partial Refund Specific"
                            ElseIf lstrUpdateIndicator = "Amendment and Refund" Then
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                            ElseIf lstrUpdateIndicator = "Amendment" Then
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                            ElseIf lstrUpdateIndicator = "Cancellation" Then
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                            ElseIf lstrMessageType = "IPTUPT" And lstrUpdateIndicator = "" Then
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                            End If
                        Case "INPPMT"
                            lstrMessageType = "INPPMT - In Non Payment Permit"
                        Case "INPUPT"
                            lstrMessageType = "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                        Case "OUTPMT"
                            lstrMessageType = "OUTPMT - Outward Permit"
                        Case "OUTUPT"
                            lstrMessageType = "OUTUPT - Outward Update Permit (Amendment/CNL)"
                        Case "TNPPMT"
                            lstrMessageType = "TNPPMT - Transhipment/Movement Permit"
                        Case "TNPUPT"
                            lstrMessageType = "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                        Case "COODCI"
                            lstrMessageType = "COODCI - Stand-alone Certificate of Origin Permit"
                        Case "FEEMSG"
                            lstrMessageType = "FEEMSG - C.A Fee Collection Message"
                    End Select


                Else
                    ' mstrItemMenuSelect must already hold one of the full labels from the Select
                    ' Case below, not a short code.
                    lstrMessageType = mstrItemMenuSelect
                End If

                ' No case matching the label leaves lrpDoc unloaded. The IsLoaded check then shows
                ' the load error and leaves the method, so the remaining selected rows are not
                ' exported.
                Select Case lstrMessageType
                    Case "IPTPMT - In Payment Permit"
                        Dim lobjInPaymentPermit As New QuareVel.UC.InPaymentPermit

                        lobjInPaymentPermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID, "IPTPMT")

                        ' A new, empty Certificate is passed in place of one this permit type does
                        ' not carry.
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(lobjInPaymentPermit.InPayment.Header, _
                                                                                              lobjInPaymentPermit.InPayment.HeaderRemarks, _
                                                                                              lobjInPaymentPermit.InPayment.HeaderCustomsProcedureCodes, _
                                                                                              New QuareVel.UC.Certificate, _
                                                                                              lobjInPaymentPermit.InPayment.Cargo, _
                                                                                              lobjInPaymentPermit.InPayment.CargoTransportEquipments, _
                                                                                              lobjInPaymentPermit.InPayment.Transports, _
                                                                                              lobjInPaymentPermit.InPayment.Parties, _
                                                                                              lobjInPaymentPermit.InPayment.Licences, _
                                                                                              lobjInPaymentPermit.InPayment.SupportingDocRefs, _
                                                                                              lobjInPaymentPermit.InPayment.Invoices, _
                                                                                              lobjInPaymentPermit.InPayment.Items, _
                                                                                              lobjInPaymentPermit.InPayment.Summary, _
                                                                                              lobjInPaymentPermit.Permit)

                        ' The directory and file name are joined without a separator, so the
                        ' directory value has to end with one.
                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")
                        ' Every record of the same kind reads the same fixed data file name. This
                        ' ReadXml comes after the write call in the same case.
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                        lrpDoc.SetDataSource(ldsData)

                    Case "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                        Dim lobjInPaymentUpdatePermit As New QuareVel.UC.InPaymentUpdatePermit

                        lobjInPaymentUpdatePermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID, "IPTUPT")

                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(lobjInPaymentUpdatePermit.InPayment.Header, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.HeaderRemarks, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.HeaderCustomsProcedureCodes, _
                                                                                              New QuareVel.UC.Certificate, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.Cargo, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.CargoTransportEquipments, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.Transports, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.Parties, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.Licences, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.SupportingDocRefs, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.Invoices, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.Items, _
                                                                                              lobjInPaymentUpdatePermit.InPayment.Summary, _
                                                                                              lobjInPaymentUpdatePermit.Permit, _
                                                                                              lobjInPaymentUpdatePermit.UpdateInPayment.Amendment)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjInPaymentUpdatePermit = Nothing

                    ' All three refund labels from the mapping above share this one report path.
                    Case "IPTUPT/FRF - In Payment Full Refund", "IPTUPT/PRG - In Payment Partial Refund General", "IPTUPT/PRS - In Payment Partial Refund Specific"
                        Dim lobjRefund As New QuareVel.UC.Refund(lstrJobNumber, mstrCRNumber, mstrUserID, True)

                        lobjRefund.LoadRecord()

                        ' With an empty refund reference nothing is loaded into lrpDoc, so this
                        ' row ends the whole export through the load error message.
                        If Len(lobjRefund.RefundReferenceNumber.Trim) > 0 Then

                            Dim lobjHeader As New QuareVel.UC.Header(lstrJobNumber, mstrCRNumber, mstrUserID, True)
                            ' MessageType is set before LoadRecord so the header is loaded as an
                            ' IPTUPT record.
                            lobjHeader.MessageType = "IPTUPT"
                            lobjHeader.LoadRecord()

                            Dim lobjUpdate As New QuareVel.UC.Update(lstrJobNumber, mstrCRNumber, mstrUserID, True)
                            lobjUpdate.LoadRecord()

                            Dim lobjPermit As New QuareVel.UC.Permit(lstrJobNumber, mstrCRNumber, mstrUserID)
                            lobjPermit.LoadRecord()

                            Dim lobjParties As New QuareVel.UC.Parties(lstrJobNumber, mstrCRNumber, mstrUserID, True)
                            Dim lobjSummary As New QuareVel.UC.Summary(lstrJobNumber, mstrCRNumber, mstrUserID, True)
                            lobjSummary.LoadRecord()

                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(lobjHeader, _
                                                                                                     lobjUpdate, _
                                                                                                     lobjParties, _
                                                                                                     lobjSummary, _
                                                                                                     lobjPermit)



                            lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt")

                            ' Refund data is read from the XML directory, unlike every other case,
                            ' which reads from the database directory.
                            ldsData.ReadXml(CalnoRixRegReader.getXMLDirectory & "RefundReason.xml")

                            lrpDoc.SetDataSource(ldsData)
                            lobjRefund = Nothing
                            lobjHeader = Nothing
                            lobjUpdate = Nothing
                            lobjParties = Nothing
                            lobjSummary = Nothing
                            lobjPermit = Nothing
                        End If

                    Case "INPPMT - In Non Payment Permit"
                        Dim lobjInNonPaymentPermit As New QuareVel.UC.InNonPaymentPermit

                        lobjInNonPaymentPermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID)

                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(lobjInNonPaymentPermit.InNonPayment.Header, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.HeaderRemarks, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.HeaderCustomsProcedureCodes, _
                                                                                              New QuareVel.UC.Certificate, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.Cargo, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.CargoTransportEquipments, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.Transports, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.Parties, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.Licences, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.SupportingDocRefs, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.Invoices, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.Items, _
                                                                                              lobjInNonPaymentPermit.InNonPayment.Summary, _
                                                                                              lobjInNonPaymentPermit.Permit)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")

                        lrpDoc.SetDataSource(ldsData)

                        lobjInNonPaymentPermit = Nothing
                    Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                        Dim lobjInNonPaymentUpdatePermit As New QuareVel.UC.InNonPaymentUpdatePermit

                        lobjInNonPaymentUpdatePermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID)

                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(lobjInNonPaymentUpdatePermit.InNonPayment.Header, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.HeaderRemarks, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.HeaderCustomsProcedureCodes, _
                                                                                              New QuareVel.UC.Certificate, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.Cargo, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.CargoTransportEquipments, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.Transports, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.Parties, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.Licences, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.SupportingDocRefs, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.Invoices, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.Items, _
                                                                                              lobjInNonPaymentUpdatePermit.InNonPayment.Summary, _
                                                                                              lobjInNonPaymentUpdatePermit.Permit, _
                                                                                              lobjInNonPaymentUpdatePermit.UpdateInNonPayment.Amendment)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")

                        lrpDoc.SetDataSource(ldsData)

                        lobjInNonPaymentUpdatePermit = Nothing
                    Case "OUTPMT - Outward Permit"
                        Dim lobjOutwardPermit As New QuareVel.UC.OutwardPermit

                        lobjOutwardPermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID)

                        ' Outward permits pass their own Certificate but an empty Invoices
                        ' collection.
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(lobjOutwardPermit.Outward.Header, _
                                                                                              lobjOutwardPermit.Outward.HeaderRemarks, _
                                                                                              lobjOutwardPermit.Outward.HeaderCustomsProcedureCodes, _
                                                                                              lobjOutwardPermit.Outward.Certificate, _
                                                                                              lobjOutwardPermit.Outward.Cargo, _
                                                                                              lobjOutwardPermit.Outward.CargoTransportEquipments, _
                                                                                              lobjOutwardPermit.Outward.Transports, _
                                                                                              lobjOutwardPermit.Outward.Parties, _
                                                                                              lobjOutwardPermit.Outward.Licences, _
                                                                                              lobjOutwardPermit.Outward.SupportingDocRefs, _
                                                                                              New QuareVel.UC.Invoices, _
                                                                                              lobjOutwardPermit.Outward.Items, _
                                                                                              lobjOutwardPermit.Outward.Summary, _
                                                                                              lobjOutwardPermit.Permit)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")

                        lrpDoc.SetDataSource(ldsData)

                        lobjOutwardPermit = Nothing
                    Case "OUTUPT - Outward Update Permit (Amendment/CNL)"
                        Dim lobjOutwardUpdatePermit As New QuareVel.UC.OutwardUpdatePermit

                        lobjOutwardUpdatePermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID)

                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(lobjOutwardUpdatePermit.Outward.Header, _
                                                                                              lobjOutwardUpdatePermit.Outward.HeaderRemarks, _
                                                                                              lobjOutwardUpdatePermit.Outward.HeaderCustomsProcedureCodes, _
                                                                                              lobjOutwardUpdatePermit.Outward.Certificate, _
                                                                                              lobjOutwardUpdatePermit.Outward.Cargo, _
                                                                                              lobjOutwardUpdatePermit.Outward.CargoTransportEquipments, _
                                                                                              lobjOutwardUpdatePermit.Outward.Transports, _
                                                                                              lobjOutwardUpdatePermit.Outward.Parties, _
                                                                                              lobjOutwardUpdatePermit.Outward.Licences, _
                                                                                              lobjOutwardUpdatePermit.Outward.SupportingDocRefs, _
                                                                                              New QuareVel.UC.Invoices, _
                                                                                              lobjOutwardUpdatePermit.Outward.Items, _
                                                                                              lobjOutwardUpdatePermit.Outward.Summary, _
                                                                                              lobjOutwardUpdatePermit.Permit, _
                                                                                              lobjOutwardUpdatePermit.UpdateOutward.Amendment)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")

                        lrpDoc.SetDataSource(ldsData)

                        lobjOutwardUpdatePermit = Nothing

                    Case "TNPPMT - Transhipment/Movement Permit"
                        Dim lobjTranshipmentMovementPermit As New QuareVel.UC.TranshipmentMovementPermit

                        lobjTranshipmentMovementPermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID, "TNPPMT")

                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(lobjTranshipmentMovementPermit.TranshipmentMovement.Header, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.HeaderRemarks, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.HeaderCustomsProcedureCodes, _
                                                                                              New QuareVel.UC.Certificate, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.Cargo, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.CargoTransportEquipments, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.Transports, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.Parties, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.Licences, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.SupportingDocRefs, _
                                                                                              New QuareVel.UC.Invoices, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.Items, _
                                                                                              lobjTranshipmentMovementPermit.TranshipmentMovement.Summary, _
                                                                                              lobjTranshipmentMovementPermit.Permit)


                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjTranshipmentMovementPermit = Nothing
                    Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                        Dim lobjTranshipmentMovementUpdatePermit As New QuareVel.UC.TranshipmentMovementUpdatePermit

                        lobjTranshipmentMovementUpdatePermit.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID, "TNPUPT")

                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.Header, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderRemarks, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderCustomsProcedureCodes, _
                                                                                              New QuareVel.UC.Certificate, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.Cargo, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.CargoTransportEquipments, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.Transports, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.Parties, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.Licences, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.SupportingDocRefs, _
                                                                                              New QuareVel.UC.Invoices, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.Items, _
                                                                                              lobjTranshipmentMovementUpdatePermit.TranshipmentMovement.Summary, _
                                                                                              lobjTranshipmentMovementUpdatePermit.Permit, _
                                                                                              lobjTranshipmentMovementUpdatePermit.UpdateTranshipmentMovement.Amendment)


                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjTranshipmentMovementUpdatePermit = Nothing
                    Case "COODCI - Stand-alone Certificate of Origin Permit"
                        Dim lobjCertificateOfOrigin As New QuareVel.UC.CertificateOfOrigin

                        lobjCertificateOfOrigin.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID)

                        ' A certificate of origin only carries some of the sections. Each section
                        ' it lacks is passed as a new, empty object, including an empty Permit,
                        ' and the output uses the receipt report rather than the permit report.
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(lobjCertificateOfOrigin.Header, _
                                                                                              lobjCertificateOfOrigin.HeaderRemarks, _
                                                                                              New QuareVel.UC.HeaderCustomsProcedureCodes, _
                                                                                              New QuareVel.UC.Certificate, _
                                                                                              New QuareVel.UC.Cargo, _
                                                                                              New QuareVel.UC.CargoTransportEquipments, _
                                                                                              lobjCertificateOfOrigin.Transports, _
                                                                                              lobjCertificateOfOrigin.Parties, _
                                                                                              New QuareVel.UC.Licences, _
                                                                                              lobjCertificateOfOrigin.SupportingDocRefs, _
                                                                                              New QuareVel.UC.Invoices, _
                                                                                              lobjCertificateOfOrigin.Items, _
                                                                                              lobjCertificateOfOrigin.Summary, _
                                                                                              New QuareVel.UC.Permit)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "CertificateReceipt.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjCertificateOfOrigin = Nothing

                    Case "STATUSA - Cancellation Approval Message"
                        Dim lobjApprovalMessage As New QuareVel.UC.ApprovalMessage

                        ' "STATUS" with "A" selects the approval record. The rejection case below
                        ' uses "R" for the same job.
                        lobjApprovalMessage.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID, "STATUS", "A")

                        CreateXML.NewTradeNetDeclarationXML.WriteApprovalMessageReport(lobjApprovalMessage)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpApprovalMessage.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "ApprovalMessageData.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjApprovalMessage = Nothing

                    Case "STATUSR - Rejection Message"
                        Dim lobjRejectionMessage As New QuareVel.UC.RejectionMessage

                        lobjRejectionMessage.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID, "STATUS", "R")
                        CreateXML.NewTradeNetDeclarationXML.WriteRejectionMessageReport(lobjRejectionMessage)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpRejectionMessage.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "RejectionMessageData.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjRejectionMessage = Nothing

                    Case "ERRORM - SollaVio Error Status Message"
                        Dim lobjErrorMessage As New QuareVel.UC.ErrorMessage

                        lobjErrorMessage.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID, "ERRORM")
                        CreateXML.NewTradeNetDeclarationXML.WriteErrorMessageReport(lobjErrorMessage)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpErrorMessage.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "ErrorMessageData.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjErrorMessage = Nothing


                    Case "FEEMSG - C.A Fee Collection Message"
                        Dim lobjFeeMessage As New QuareVel.UC.FeeMessage

                        lobjFeeMessage.LoadRecord(lstrJobNumber, mstrCRNumber, mstrUserID)
                        CreateXML.NewTradeNetDeclarationXML.WriteFeeMessageReport(lobjFeeMessage)

                        lrpDoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpFeeMessage.rpt")
                        ldsData.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "FeeMessageData.xml")
                        lrpDoc.SetDataSource(ldsData)

                        lobjFeeMessage = Nothing

                End Select

                ' lrpDoc is always assigned above, so IsLoaded is the check that decides between
                ' exporting and stopping.
                If Not IsNothing(lrpDoc) Then
                    If lrpDoc.IsLoaded Then

                        Me.Cursor = Cursors.Default

                        ' The RTF sits next to the final XPS file under the same job number, for
                        ' example C:\Out/J123.rtf and C:\Out/J123.xps.
                        Dim lstrReportFileNameExport As String = lstrFolderPath & lstrJobNumber & ".rtf"


                        ' These are declared as Object so the option properties are set
                        ' late-bound, which relies on Option Strict Off. xOpts refers to the
                        ' report's own ExportOptions, so the settings below are what lrpDoc.Export
                        ' uses.
                        Dim xDisk, xOpts As Object

                        xDisk = New DiskFileDestinationOptions
                        xDisk.DiskFileName = lstrReportFileNameExport
                        xOpts = lrpDoc.ExportOptions
                        With xOpts
                            .DestinationOptions = xDisk
                            .ExportDestinationType = ExportDestinationType.DiskFile
                            .ExportFormatType = ExportFormatType.RichText
                        End With

                        lrpDoc.Export()
                        lrpDoc.Close()
                        lrpDoc.Dispose()
                        lrpDoc = Nothing
                        ldsData = Nothing

                        ' A separate Word instance is started and quit for every exported row. The
                        ' Finally block is what keeps these instances from accumulating.
                        Dim lwdApp As New Word.Application
                        Dim lwdDocument As Microsoft.Office.Interop.Word.Document = Nothing
                        ' Any error while opening or converting in Word is rethrown here, so the
                        ' outer handler reports it and the final success message is not shown.
                        Try
                            If File.Exists(lstrReportFileNameExport) Then
                                ' The arguments after the file name are ConfirmConversions,
                                ' ReadOnly and AddToRecentFiles, all False. This opens the RTF
                                ' without a conversion prompt and without adding it to Word's
                                ' recent files.
                                lwdDocument = lwdApp.Documents.Open(lstrReportFileNameExport, False, False, False)
                                ' Word writes the XPS to lstrFileName, the job-numbered path built
                                ' at the start of the row.
                                lwdDocument.ExportAsFixedFormat(lstrFileName, Microsoft.Office.Interop.Word.WdExportFormat.wdExportFormatXPS)
                            End If
                        Catch ex As Exception
                            Throw
                        Finally
                            ' The document is closed before Word quits, and Word quits before the
                            ' RTF is deleted. The delete at the end needs Word to have released
                            ' the file.
                            If Not lwdDocument Is Nothing Then
                                lwdDocument.Close()
                                lwdDocument = Nothing
                            End If
                            If Not lwdApp Is Nothing Then
                                lwdApp.Quit()
                                lwdApp = Nothing
                            End If
                            ' The intermediate RTF is removed whether or not the XPS conversion
                            ' succeeded, so only the XPS output remains for each row.
                            If File.Exists(lstrReportFileNameExport) Then File.Delete(lstrReportFileNameExport)
                        End Try
                    Else
                        ' Exit Sub skips the remaining rows and the success message. The outer
                        ' Finally still runs, so the cursor and progress bar are reset.
                        MessageBox.Show("TradeConnect Export error on loading file.", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
                Finally
                    If lrpDoc IsNot Nothing Then
                        lrpDoc.Close()
                        lrpDoc.Dispose()
                    End If
                End Try
                ' The bar advances only for rows that reached this point. A load failure leaves
                ' the method before stepping.
                ToolStripProgressBar1.PerformStep()

            Next

            ToolStripProgressBar1.Visible = False

            MessageBox.Show("Permit(s) exported successfully to '" & lstrFolderPath & "' folder.", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ToolStripProgressBar1.Visible = False


        Catch ex As Exception
            ' Any exception ends the whole export at the row where it occurred. Rows already
            ' written stay in the folder.
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at Export Permit : " & ex.Message & ". Error has been logged", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The extra prompt-free log entry is made only for users in the Administrator role.
            ' The database log below is written for every user.
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' This Finally runs on every exit, including the dialog cancel, the empty selection
            ' and the load failure. On the cancel path lstrFolderPath is still Nothing here.
            ClearTempPermitRTF(lstrFolderPath)
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub
#End Region

End Class
