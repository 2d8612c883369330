Imports TradEConnectDC
Imports TradEConnectUC
Imports QuareVel.DC.PermitServerProvider
Imports QuareVel.DC.PermitDataProvider
Imports QuareVel.UC
Imports TradEConnectShared
Imports CreateXML
Imports CalnoRix.Utilities
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word


Partial Class frmInTrayMailBoxIDExplorer
    Inherits System.Windows.Forms.Form

#Region "String Constant Declarations"

#End Region

#Region "Object Declarations"
#End Region

#Region "Class Level Variables"
#End Region


#Region "Export Control Events"
    ''' <summary>
    ''' Export Function
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Export Oprations:
    ''' Validate Folder Selection during Export
    ''' </remarks>
    Private Sub tsmExportPermit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' For each selected row: work out the message label, load the record, write its report
        ' data, bind the Crystal report, export it as RTF, convert the RTF to XPS with Word, then
        ' delete the RTF. An exception outside the Word conversion stops the remaining rows and is
        ' reported and logged.
        Dim permitfile_processed As String
        Dim lobjReportDocument As ReportDocument
        Dim lobjDataSet As DataSet
        Dim lobjExportOptions As ExportOptions
        Dim diskOpts As New DiskFileDestinationOptions

        Dim lstrTradeNetFileName As String
        Dim lstrMessageType As String
        Dim lstrUserID As String
        Dim lstrCRNumber As String
        Dim lstrApplicationType As String
        Dim lstrUpdateType As String
        Dim lintRecordCount As Integer
        Dim lintRowIdx As Integer
        Dim lstrCargoKey As String
        Dim lbolIsGenReportDoc As Boolean


        Dim lobjInPaymentPermit As InPaymentPermit
        Dim lobjInPaymentUpdatePermit As InPaymentUpdatePermit
        Dim lobjRefund As Refund
        Dim lobjHeader As Header
        Dim lobjParties As Parties
        Dim lobjPermit As Permit
        Dim lobjSummary As Summary
        Dim lobjUpdate As Update
        Dim lobjInNonPaymentPermit As InNonPaymentPermit
        Dim lobjInNonPaymentUpdatePermit As InNonPaymentUpdatePermit
        Dim lobjOutwardPermit As OutwardPermit
        Dim lobjOutwardUpdatePermit As OutwardUpdatePermit
        Dim lobjTranshipmentMovement As TranshipmentMovementPermit
        Dim lobjTranshipmentMovementUpdate As TranshipmentMovementUpdatePermit
        Dim lobjCertificateOfOrigin As UC.CertificateOfOrigin
        Dim lobjApprovalMessage As ApprovalMessage
        Dim lobjRejectionMessage As RejectionMessage
        Dim lobjErrorMessage As ErrorMessage
        Dim lobjFeeMessage As FeeMessage
        Dim loExportToDocument As Word.Document
        Dim loApplication As Word.Application
        Dim lobjRTFFileName As Object

        Dim lstrPath As String

        Try
            'Browse for default folder to export permits or status
            If fbdExport.ShowDialog() = DialogResult.OK Then
                lstrPath = fbdExport.SelectedPath
                ' AltDirectorySeparatorChar is "/", so a chosen "D:\Exports" becomes
                ' "D:\Exports/", and the file names below are appended straight after it. A root
                ' such as "D:\" already ends with "\" and is left unchanged.
                If Not lstrPath.EndsWith("\") Then lstrPath = lstrPath & System.IO.Path.AltDirectorySeparatorChar
            Else
                Exit Sub
            End If

            If System.IO.Directory.Exists(lstrPath) = False Then System.IO.Directory.CreateDirectory(lstrPath)

            'Get Total record count for progress bar initialization
            lintRecordCount = dgvInTrayMailBoxIDList.Rows.GetRowCount(DataGridViewElementStates.Selected)

            ' This check comes after the folder dialog. With nothing selected, the user has
            ' already picked a folder, and it may already have been created, before this warning
            ' appears.
            If lintRecordCount = 0 Then 'If Export is selected but no value is selected.
                MessageBox.Show("Please select Job Number(s) to Export.", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The cursor is restored in both the Catch and the Finally.
            Cursor = Cursors.WaitCursor

            'Set Progress Bar Settings
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ' There is one PerformStep per row at the end of the loop, so Maximum equals the
            ' number of selected rows.
            ToolStripProgressBar1.Maximum = lintRecordCount

            For Each drvrow As DataGridViewRow In dgvInTrayMailBoxIDList.SelectedRows

                ' A row with Index -1 leaves the loop, so no selected row after it is exported.
                If drvrow.Index() = -1 Then Exit For
                lintRowIdx = drvrow.Index()

                'For ViewAll(In/Out), document status (either Approved/Rejected) is used to determine
                'ViewAll determine status/approved/rejected from Document_Status column, 
                'ViewPermit determine cancellation/approval 
                'Update type determine through Update_Indicator coln
                lstrCargoKey = drvrow.Cells("Job_Number").Value.ToString
                ' CR number and user ID are trimmed, but the job number above is used untrimmed,
                ' both as the record key and in the file names. A cell whose Value is Nothing
                ' throws on ToString, and the outer Catch then ends the export.
                lstrCRNumber = drvrow.Cells("CR_Number").Value.ToString.Trim
                lstrUserID = drvrow.Cells("User_ID").Value.ToString.Trim
                lstrMessageType = drvrow.Cells("Message_Type").Value.ToString

                ' A new data set and report are created for every row because the previous ones
                ' were set to Nothing after export. The report stays unloaded unless a Case below
                ' loads it.
                lobjDataSet = New DataSet
                lobjReportDocument = New ReportDocument

                ' Name the file and the location
                permitfile_processed = lstrPath & lstrCargoKey & mstrDefaultExportFormatXPS

                ' In View All mode the grid's raw Message_Type code is turned into the label the
                ' second Select Case expects. Otherwise the label comes straight from
                ' mstrItemMenuSelect.
                If mbolViewAllClicked = True Then
                    If dgvInTrayMailBoxIDList.Columns.Contains("Document_Status") = True Then
                        lstrApplicationType = drvrow.Cells("Document_Status").Value.ToString
                    End If

                    If dgvInTrayMailBoxIDList.Columns.Contains("Update_Indicator") = True Then
                        lstrUpdateType = drvrow.Cells("Update_Indicator").Value.ToString
                    End If

                    'Check messagetypes for Permit Status
                    Select Case lstrMessageType
                        Case "ERRORM" 'SollaVio Error
                            lstrMessageType = "ERRORM - SollaVio Error Status Message" 'Status
                        ' STATUS becomes a rejection or a cancellation approval label only for
                        ' Document_Status "Rejected" or "Approved". Any other value leaves
                        ' "STATUS", which matches no export case.
                        Case "STATUS" 'Cancellation rejection/ approval

                            If lstrApplicationType = "Rejected" Then
                                lstrMessageType = "STATUSR - Rejection Message" 'Status
                            ElseIf lstrApplicationType = "Approved" Then
                                lstrMessageType = "STATUSA - Cancellation Approval Message" 'Status
                            End If

                        Case "IPTPMT"
                            lstrMessageType = "IPTPMT - In Payment Permit" 'In Payment Permit

                        Case "IPTUPT" 'In Payment Update Permit

                            ' The three refund types share the refund report, while Amendment,
                            ' Amendment and Refund, and Cancellation share the update permit
                            ' report. Any other update type leaves "IPTUPT", which matches no
                            ' export case.
                            If lstrUpdateType = "Full Refund" Then
                                lstrMessageType = "IPTUPT/FRF - In Payment Full Refund" 'In Payment Full Refund
                            ElseIf lstrUpdateType = "Partial Refund (General)" Then
                                lstrMessageType = "IPTUPT/PRG - In Payment Partial Refund General" 'In Payment Partial Refund General
                            ElseIf lstrUpdateType = "Partial Refund (Specific)" Then
                                lstrMessageType = "IPTUPT/PRS - In Payment Partial Refund Specific" 'In Payment Partial Refund Specific
                            ElseIf lstrUpdateType = "Amendment and Refund" Then 'In Payment to IPTUPT (Amendmend/Cancellation)
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)" 'In Payment Update Permit
                            ElseIf lstrUpdateType = "Amendment" Then
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)" 'In Payment Update Permit
                            ElseIf lstrUpdateType = "Cancellation" Then
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)" 'In Payment Update Permit
                            ElseIf mstrItemMenuSelect = "IPTUPT" And lstrUpdateType = "" Then
                                lstrMessageType = "IPTUPT - In Payment Update Permit (Amendment/CNL)" 'In Payment Update Permit
                            End If

                        Case "INPPMT"
                            lstrMessageType = "INPPMT - In Non Payment Permit" 'In Non Payment Permit
                        Case "INPUPT" 'In Non Payment Update Permit
                            lstrMessageType = "INPUPT - In Non Payment Update Permit (Amendment/CNL)" 'In Non Payment Update Permit
                        Case "OUTPMT"
                            lstrMessageType = "OUTPMT - Outward Permit" 'Outward Permit
                        Case "OUTUPT" 'Outward Update Permit
                            lstrMessageType = "OUTUPT - Outward Update Permit (Amendment/CNL)" 'Outward Update Permit
                        Case "TNPPMT"
                            lstrMessageType = "TNPPMT - Transhipment/Movement Permit" 'Transhipment and Movement Permit
                        Case "TNPUPT"
                            lstrMessageType = "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)" ' Transhipment and Movement Update Permit
                        Case "COODCI" 'Stand-alone Certificate of Origin (COO) Permit
                            lstrMessageType = "COODCI - Stand-alone Certificate of Origin Permit"
                        Case "FEEMSG" 'Collection of fees message
                            lstrMessageType = "FEEMSG - C.A Fee Collection Message"
                    End Select
                Else
                    lstrMessageType = mstrItemMenuSelect
                End If

                ' The Case strings here must match, character for character, both the labels built
                ' in the mapping above and the values stored in mstrItemMenuSelect. A label that
                ' matches no Case leaves the new ReportDocument unloaded, and the load-error
                ' branch below then ends the whole export.
                Select Case lstrMessageType
                    Case "IPTPMT - In Payment Permit" 'In Payment Permit
                        lobjInPaymentPermit = New InPaymentPermit
                        With lobjInPaymentPermit
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID, "IPTPMT")
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(.InPayment.Header, .InPayment.HeaderRemarks, .InPayment.HeaderCustomsProcedureCodes, New Certificate, _
                                                                                        .InPayment.Cargo, .InPayment.CargoTransportEquipments, .InPayment.Transports, _
                                                                                        .InPayment.Parties, .InPayment.Licences, .InPayment.SupportingDocRefs, .InPayment.Invoices, _
                                                                                        .InPayment.Items, .InPayment.Summary, .Permit)

                            ' The Write call runs first. Then the template is loaded and its data
                            ' is read from Data.xml in the database directory. SetDataSource needs
                            ' the report already loaded, so these steps keep this order.
                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                        End With


                        lbolIsGenReportDoc = False
                    Case "IPTUPT - In Payment Update Permit (Amendment/CNL)" 'In Payment Update Permit

                        lobjInPaymentUpdatePermit = New InPaymentUpdatePermit
                        With lobjInPaymentUpdatePermit
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID, "IPTUPT")

                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(.InPayment.Header, .InPayment.HeaderRemarks, .InPayment.HeaderCustomsProcedureCodes, New Certificate, _
                                                                                        .InPayment.Cargo, .InPayment.CargoTransportEquipments, .InPayment.Transports, _
                                                                                        .InPayment.Parties, .InPayment.Licences, .InPayment.SupportingDocRefs, .InPayment.Invoices, _
                                                                                        .InPayment.Items, .InPayment.Summary, .Permit, .UpdateInPayment.Amendment)

                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)

                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjInPaymentUpdatePermit = Nothing

                        End With

                        lbolIsGenReportDoc = False

                    Case "IPTUPT/FRF - In Payment Full Refund", _
                         "IPTUPT/PRG - In Payment Partial Refund General", _
                         "IPTUPT/PRS - In Payment Partial Refund Specific" 'Refund 
                        lobjRefund = New Refund(lstrCargoKey, lstrCRNumber, lstrUserID, True)
                        lobjRefund.LoadRecord()
                        ' With an empty refund reference nothing is loaded into the report. This
                        ' row is not skipped: it ends the export through the load-error branch
                        ' below.
                        If Len(lobjRefund.RefundReferenceNumber.Trim) > 0 Then
                            'If the update is required load the record

                            lobjHeader = New Header(lstrCargoKey, lstrCRNumber, lstrUserID, True)
                            lobjHeader.MessageType = "IPTUPT" 'SetInTrayList message type first before LoadRecord
                            lobjHeader.LoadRecord()

                            lobjUpdate = New Update(lstrCargoKey, lstrCRNumber, lstrUserID, True) ' this is the static updateobject creation for update header data
                            lobjUpdate.LoadRecord()

                            lobjPermit = New Permit(lstrCargoKey, lstrCRNumber, lstrUserID)
                            lobjPermit.LoadRecord()

                            lobjParties = New Parties(lstrCargoKey, lstrCRNumber, lstrUserID, True)
                            lobjSummary = New Summary(lstrCargoKey, lstrCRNumber, lstrUserID, True)
                            lobjSummary.LoadRecord()


                            NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(lobjHeader, lobjUpdate, lobjParties, lobjSummary, lobjPermit)
                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            ' Unlike the other reports, the refund data is read from the XML
                            ' directory, not the database directory.
                            lobjDataSet.ReadXml(CalnoRixRegReader.getXMLDirectory & "RefundReason.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjRefund = Nothing
                            lobjHeader = Nothing
                            lobjUpdate = Nothing
                            lobjParties = Nothing
                            lobjSummary = Nothing
                            lobjPermit = Nothing

                        End If

                        lbolIsGenReportDoc = False
                    Case "INPPMT - In Non Payment Permit" 'In Non Payment Permit
                        lobjInNonPaymentPermit = New InNonPaymentPermit
                        With lobjInNonPaymentPermit
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID)
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(.InNonPayment.Header, .InNonPayment.HeaderRemarks, .InNonPayment.HeaderCustomsProcedureCodes, New Certificate, _
                                                                                        .InNonPayment.Cargo, .InNonPayment.CargoTransportEquipments, .InNonPayment.Transports, _
                                                                                        .InNonPayment.Parties, .InNonPayment.Licences, .InNonPayment.SupportingDocRefs, .InNonPayment.Invoices, _
                                                                                        .InNonPayment.Items, .InNonPayment.Summary, .Permit)


                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjInNonPaymentPermit = Nothing

                        End With

                        lbolIsGenReportDoc = False

                    Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)" 'In Non Payment Update Permit
                        lobjInNonPaymentUpdatePermit = New InNonPaymentUpdatePermit
                        With lobjInNonPaymentUpdatePermit
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID)
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(.InNonPayment.Header, .InNonPayment.HeaderRemarks, .InNonPayment.HeaderCustomsProcedureCodes, New Certificate, _
                                                                                        .InNonPayment.Cargo, .InNonPayment.CargoTransportEquipments, .InNonPayment.Transports, _
                                                                                        .InNonPayment.Parties, .InNonPayment.Licences, .InNonPayment.SupportingDocRefs, .InNonPayment.Invoices, _
                                                                                        .InNonPayment.Items, .InNonPayment.Summary, .Permit, .UpdateInNonPayment.Amendment)

                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjInNonPaymentUpdatePermit = Nothing

                        End With

                        lbolIsGenReportDoc = False

                    Case "OUTPMT - Outward Permit" 'Outward Permit
                        lobjOutwardPermit = New OutwardPermit
                        With lobjOutwardPermit
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID)


                            ' In Payment and In Non Payment pass an empty Certificate with their
                            ' own Invoices. Outward permits do the opposite.
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(.Outward.Header, .Outward.HeaderRemarks, .Outward.HeaderCustomsProcedureCodes, .Outward.Certificate, _
                                                                                        .Outward.Cargo, .Outward.CargoTransportEquipments, .Outward.Transports, _
                                                                                        .Outward.Parties, .Outward.Licences, .Outward.SupportingDocRefs, New Invoices, _
                                                                                        .Outward.Items, .Outward.Summary, .Permit)


                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjOutwardPermit = Nothing

                        End With

                        lbolIsGenReportDoc = False

                    Case "OUTUPT - Outward Update Permit (Amendment/CNL)" 'Outward Update Permit
                        lobjOutwardUpdatePermit = New OutwardUpdatePermit
                        With lobjOutwardUpdatePermit
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID)

                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(.Outward.Header, .Outward.HeaderRemarks, .Outward.HeaderCustomsProcedureCodes, .Outward.Certificate, _
                                                                                        .Outward.Cargo, .Outward.CargoTransportEquipments, .Outward.Transports, _
                                                                                        .Outward.Parties, .Outward.Licences, .Outward.SupportingDocRefs, New Invoices, _
                                                                                        .Outward.Items, .Outward.Summary, .Permit, .UpdateOutward.Amendment)

                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjOutwardUpdatePermit = Nothing

                        End With

                        lbolIsGenReportDoc = False


                    Case "TNPPMT - Transhipment/Movement Permit" 'Transhipment or Movement Permit
                        lobjTranshipmentMovement = New TranshipmentMovementPermit
                        With lobjTranshipmentMovement
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID, "TNPPMT")

                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(.TranshipmentMovement.Header, .TranshipmentMovement.HeaderRemarks, .TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, _
                                                                                        .TranshipmentMovement.Cargo, .TranshipmentMovement.CargoTransportEquipments, .TranshipmentMovement.Transports, _
                                                                                        .TranshipmentMovement.Parties, .TranshipmentMovement.Licences, .TranshipmentMovement.SupportingDocRefs, New Invoices, _
                                                                                    .TranshipmentMovement.Items, .TranshipmentMovement.Summary, .Permit)


                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjTranshipmentMovement = Nothing

                        End With

                        lbolIsGenReportDoc = False
                    Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)" 'Transhipment or Movement Update Permit
                        lobjTranshipmentMovementUpdate = New TranshipmentMovementUpdatePermit
                        With lobjTranshipmentMovementUpdate
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID, "TNPUPT")

                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(.TranshipmentMovement.Header, .TranshipmentMovement.HeaderRemarks, .TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, _
                                                            .TranshipmentMovement.Cargo, .TranshipmentMovement.CargoTransportEquipments, .TranshipmentMovement.Transports, _
                                                            .TranshipmentMovement.Parties, .TranshipmentMovement.Licences, .TranshipmentMovement.SupportingDocRefs, New Invoices, _
                                                        .TranshipmentMovement.Items, .TranshipmentMovement.Summary, .Permit, .UpdateTranshipmentMovement.Amendment)

                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AmendmentData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjTranshipmentMovementUpdate = Nothing

                        End With

                        lbolIsGenReportDoc = False
                    Case "COODCI - Stand-alone Certificate of Origin Permit" 'Stand-alone Certificate of Origin (COO) Permit
                        lobjCertificateOfOrigin = New UC.CertificateOfOrigin
                        With lobjCertificateOfOrigin

                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID)
                            ' Sections a stand-alone certificate has no data for are passed as
                            ' new, empty objects, so the shared report writer still receives every
                            ' argument.
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(.Header, .HeaderRemarks, New HeaderCustomsProcedureCodes(), New Certificate, _
                                                                                        New Cargo, New CargoTransportEquipments, .Transports, _
                                                                                        .Parties, New Licences, .SupportingDocRefs, New Invoices, _
                                                                                        .Items, .Summary, New Permit)

                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "CertificateReceipt.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "Data.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjCertificateOfOrigin = Nothing

                        End With

                        lbolIsGenReportDoc = True

                    Case "STATUSA - Cancellation Approval Message" 'Cancellation Approval Message
                        lobjApprovalMessage = New ApprovalMessage
                        With lobjApprovalMessage
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID, "STATUS", "A")
                            NewTradeNetDeclarationXML.WriteApprovalMessageReport(lobjApprovalMessage)
                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "crpApprovalMessage.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "ApprovalMessageData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjApprovalMessage = Nothing

                        End With

                        lbolIsGenReportDoc = True

                    Case "STATUSR - Rejection Message" 'Rejection Message
                        lobjRejectionMessage = New RejectionMessage
                        With lobjRejectionMessage
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID, "STATUS", "R")
                            NewTradeNetDeclarationXML.WriteRejectionMessageReport(lobjRejectionMessage)
                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "crpRejectionMessage.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "RejectionMessageData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjRejectionMessage = Nothing

                        End With

                        lbolIsGenReportDoc = True

                    Case "ERRORM - SollaVio Error Status Message" 'SollaVio Error Status Message
                        lobjErrorMessage = New ErrorMessage
                        With lobjErrorMessage
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID, "ERRORM")
                            NewTradeNetDeclarationXML.WriteErrorMessageReport(lobjErrorMessage)
                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "crpErrorMessage.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "ErrorMessageData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjErrorMessage = Nothing

                        End With

                        lbolIsGenReportDoc = True

                    Case "FEEMSG - C.A Fee Collection Message" 'C.A Fee Collection Message
                        lobjFeeMessage = New FeeMessage
                        With lobjFeeMessage
                            .LoadRecord(lstrCargoKey, lstrCRNumber, lstrUserID)
                            NewTradeNetDeclarationXML.WriteFeeMessageReport(lobjFeeMessage)
                            lobjReportDocument.Load(CalnoRixRegReader.getDatabaseDirectory & "crpFeeMessage.rpt") 'modified for multi-mode (PrintView, Permit/Status)
                            lobjDataSet.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "FeeMessageData.xml")
                            lobjReportDocument.SetDataSource(lobjDataSet)
                            lobjFeeMessage = Nothing

                        End With

                        lbolIsGenReportDoc = True

                End Select

                If IsNothing(lobjReportDocument) = False Then
                    ' An unloaded report shows the load error and exits. This happens for an
                    ' unmapped message type, a STATUS row that is neither Rejected nor Approved,
                    ' or a refund without a reference number. Rows after it are not exported and
                    ' the success message is skipped, but the outer Finally still cleans up.
                    If lobjReportDocument.IsLoaded Then

                        ' With lstrPath "D:\Exports/" and job number "ABC", the temporary file is
                        ' "D:\Exports/ABC.rtf" and the result is "D:\Exports/ABC.xps". Two
                        ' selected rows with the same job number therefore write to the same
                        ' paths.
                        lstrTradeNetFileName = lstrPath & lstrCargoKey & ".rtf"

                        ' Name the file and the location
                        diskOpts = New CrystalDecisions.Shared.DiskFileDestinationOptions()
                        diskOpts.DiskFileName = lstrTradeNetFileName

                        With lobjReportDocument
                            ' Destination, destination type and format are all set on the report's
                            ' own ExportOptions before Export writes the RTF to
                            ' lstrTradeNetFileName.
                            lobjExportOptions = .ExportOptions
                            lobjExportOptions.DestinationOptions = diskOpts
                            lobjExportOptions.ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                            lobjExportOptions.ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.RichText

                            'Export with format set RTF
                            .Export()
                        End With

                        ' The report and data set are dropped here. The next row creates new ones
                        ' at the top of the loop.
                        lobjReportDocument.Close()
                        lobjReportDocument.Dispose()
                        lobjReportDocument = Nothing
                        lobjDataSet = Nothing

                        'convert to XPS
                        loApplication = New Word.Application
                        ' This object is replaced by the opened file. If the RTF is missing, it is
                        ' the one the Finally closes.
                        loExportToDocument = New Word.Document

                        ' A conversion failure is rethrown here, so the outer handler reports it
                        ' and the success message is not shown. The Finally still closes Word and
                        ' deletes the RTF.
                        Try
                            ' If the RTF is missing, no XPS is written and no message is shown,
                            ' yet the row still counts as done on the progress bar.
                            If System.IO.File.Exists(lstrTradeNetFileName) Then
                                lobjRTFFileName = lstrTradeNetFileName
                                ' Documents.Open takes its arguments by reference as Object, which
                                ' is why the path is held in lobjRTFFileName. The three flags are
                                ' ConfirmConversions, ReadOnly and AddToRecentFiles, all False.
                                loExportToDocument = loApplication.Documents.Open(lobjRTFFileName, False, False, False)
                                ' The positional arguments are: output path, XPS format, do not
                                ' open afterwards, optimise for print, whole document, and From
                                ' and To of 1, which Word uses only with a from-to range and so
                                ' ignores here. They continue with: document content only, no
                                ' document properties, keep IRM, no bookmarks, structure tags on,
                                ' bitmap missing fonts, and no ISO 19005-1.
                                loExportToDocument.ExportAsFixedFormat(permitfile_processed, Word.WdExportFormat.wdExportFormatXPS, False, _
                                                                       Word.WdExportOptimizeFor.wdExportOptimizeForPrint, Word.WdExportRange.wdExportAllDocument, 1, 1, _
                                                                       Word.WdExportItem.wdExportDocumentContent, False, True, _
                                                                       Word.WdExportCreateBookmarks.wdExportCreateNoBookmarks, True, True, False)
                            End If
                        Catch exConvert As Exception
                            Throw
                        Finally
                            If loExportToDocument IsNot Nothing Then
                                loExportToDocument.Close()
                                loExportToDocument = Nothing
                            End If

                            ' Quit comes after Close, so the document is released before its Word
                            ' instance ends.
                            If loApplication IsNot Nothing Then
                                loApplication.Quit()
                                loApplication = Nothing
                            End If

                            'Delete tempfile
                            If System.IO.File.Exists(lstrTradeNetFileName) Then System.IO.File.Delete(lstrTradeNetFileName)
                        End Try

                    Else
                        lobjReportDocument.Dispose()
                        MessageBox.Show("TradeConnect Export error on loading file.", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                End If

                ToolStripProgressBar1.PerformStep()
            Next


            ToolStripProgressBar1.Visible = False
            MessageBox.Show("Permit(s) exported successfully to '" & _
                            lstrPath & "' folder.", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            Cursor = Cursors.Default
            ' The message says the error has been logged. The event log entry is written only for
            ' administrators, while ErrorDatabase.LogException runs for every user.
            MessageBox.Show("TradEConnect Error at tsmExportPermit_Click : " & ex.Message & ". Error has been logged", "Export - Permits/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)
            'Log the error message here
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            'Saving log error if record doesn't exists will call LogException method
            ErrorDatabase.LogException(ex)
        Finally
            ' This Finally runs on every exit from the Try. That includes Cancel in the folder
            ' dialog, where lstrPath has not been assigned and is still Nothing.
            ClearTempPermitRTF(lstrPath)

            Cursor = Cursors.Default

            'Progress Increment (Completed)
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Deletes the temporary permit RTF files an export leaves in the folder; a failed delete is
    ''' ignored.
    ''' </summary>
    Private Sub ClearTempPermitRTF(ByVal strFilePath As String)
        Try
            For Each strFilename As String In System.IO.Directory.GetFiles(strFilePath, "*.rtf")
                System.IO.File.Delete(strFilename)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Sub FlushMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            SetProcessWorkingSetSize(Process.GetCurrentProcess.Handle, -1, -1)
        End If
    End Sub

End Class
