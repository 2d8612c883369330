Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CalnoRix.Utilities

Partial Public Class frmIPT_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvCCPList As System.Windows.Forms.DataGridView
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents MarkAsPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrItemMenuSelect As String

#Region "PRINT ROUTINE"
    ''' <summary>
    ''' Prints every selected grid row using the report type chosen by mstrItemMenuSelect. Each
    ''' row's data is written out before its report is printed, and the row is marked as printed
    ''' afterwards. An exception on any row skips the remaining rows and the completion message, but
    ''' rows already printed stay printed and marked.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click

        Dim strMenuSelect As String = mstrItemMenuSelect
        Try
            ' Any selection not listed below falls through to Case Else, which shows no dialog and
            ' prints nothing.
            Select Case mstrItemMenuSelect
                Case "IPTPMT"
                    ' One instance is reused for every selected row, and LoadRecord refills it
                    ' before its data is read.
                    Dim uc As New QuareVel.UC.InPaymentPermit
                    With PrintDialog1
                        ' Lets the user pick a page range. FromPage and ToPage are then passed to
                        ' PrintToPrinter for every row.
                        .AllowSomePages = True

                        ' Cancel skips all rows and the "Printing done." message.
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                Using cryRpt As New ReportDocument
                                ' Column 0 holds the record key. A cell whose Value is Nothing
                                ' throws here, which ends the loop through the Catch.
                                uc.LoadRecord(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, "IPTPMT")
                                ' The data must be written before the report is loaded and
                                ' printed, because this is the output written for the report.
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(uc.InPayment.Header, uc.InPayment.HeaderRemarks, uc.InPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, uc.InPayment.Cargo, uc.InPayment.CargoTransportEquipments, uc.InPayment.Transports, uc.InPayment.Parties, uc.InPayment.Licences, uc.InPayment.SupportingDocRefs, uc.InPayment.Invoices, uc.InPayment.Items, uc.InPayment.Summary, uc.Permit)

                                ' The report file is looked up in the database directory read by
                                ' CalnoRixRegReader, so that directory must contain this .rpt
                                ' file.
                                cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")
                                ' RawKind passes the printer's own paper size and source codes
                                ' from the dialog's default page settings to Crystal.
                                cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                ' Runs only after PrintToPrinter returns for this row, so a row
                                ' whose print throws is never marked.
                                Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                End Using
                            Next
                            System.Windows.Forms.MessageBox.Show("Printing done.", "Print IPTPMT/IPTUPT CCP ", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        End If
                    End With
                Case "IPTUPT"
                    Dim uc As New QuareVel.UC.InPaymentUpdatePermit
                    With PrintDialog1
                        .AllowSomePages = True

                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                Using cryRpt As New ReportDocument
                                uc.LoadRecord(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, "IPTUPT")
                                ' Same call shape as the permit branch, plus the amendment data
                                ' from UpdateInPayment.
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(uc.InPayment.Header, uc.InPayment.HeaderRemarks, uc.InPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, uc.InPayment.Cargo, uc.InPayment.CargoTransportEquipments, uc.InPayment.Transports, uc.InPayment.Parties, uc.InPayment.Licences, uc.InPayment.SupportingDocRefs, uc.InPayment.Invoices, uc.InPayment.Items, uc.InPayment.Summary, uc.Permit, uc.UpdateInPayment.Amendment)

                                ' Amendments use their own report template, separate from
                                ' CargoClearancePermit.rpt.
                                cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")
                                cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                End Using
                            Next
                            System.Windows.Forms.MessageBox.Show("Printing done.", "Print IPTPMT/IPTUPT CCP ", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        End If
                    End With
                ' The three refund branches run the same steps and use the same report. They
                ' differ only in the caption of the completion message.
                Case "IPTUPT - FRF Full Refund"
                    With PrintDialog1
                        .AllowSomePages = True

                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                Using cryRpt As New ReportDocument
                                ' The refund is loaded only to check its reference number. It is
                                ' not passed to the writer below.
                                Dim Refund As New QuareVel.UC.Refund(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                Refund.LoadRecord()

                                ' A refund with a blank reference number is skipped without a
                                ' message. It is neither printed nor marked, yet "Printing done."
                                ' is still shown.
                                If Len(Refund.RefundReferenceNumber.Trim) > 0 Then
                                    Dim Header As New QuareVel.UC.Header(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    ' Takes the first six characters of the selection. For
                                    ' example, "IPTUPT - FRF Full Refund" gives "IPTUPT". It is
                                    ' assigned before LoadRecord is called.
                                    Header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                    Header.LoadRecord()
                                    Dim Update As New QuareVel.UC.Update(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Update.LoadRecord()
                                    Dim permit As New QuareVel.UC.Permit(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID)
                                    permit.LoadRecord()
                                    Dim Parties As New QuareVel.UC.Parties(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Dim Summary As New UC.Summary(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Summary.LoadRecord()

                                    ' Writes the refund data that RefundInformation.rpt is printed
                                    ' from. It must come before the Load and PrintToPrinter below.
                                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(Header, Update, Parties, Summary, permit)

                                    cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt")
                                    cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                    cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                    cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                    cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                    Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                End If
                                End Using
                            Next
                            ' Shown after the loop even if some or all rows were skipped for
                            ' having no refund reference.
                            System.Windows.Forms.MessageBox.Show("Printing done.", "Print IPTUPT-FRF Full Refund CCP", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        End If
                    End With
                Case "IPTUPT - PRG Partial Refund General"
                    With PrintDialog1
                        .AllowSomePages = True

                        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                Using cryRpt As New ReportDocument
                                Dim Refund As New QuareVel.UC.Refund(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                Refund.LoadRecord()

                                If Len(Refund.RefundReferenceNumber.Trim) > 0 Then
                                    Dim Header As New QuareVel.UC.Header(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    ' Same six-character cut as in the full refund branch; "IPTUPT
                                    ' - PRG Partial Refund General" also gives "IPTUPT".
                                    Header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                    Header.LoadRecord()
                                    Dim Update As New QuareVel.UC.Update(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Update.LoadRecord()
                                    Dim permit As New QuareVel.UC.Permit(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID)
                                    permit.LoadRecord()
                                    Dim Parties As New QuareVel.UC.Parties(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Dim Summary As New UC.Summary(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Summary.LoadRecord()

                                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(Header, Update, Parties, Summary, permit)

                                    cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt")
                                    cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                    cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                    cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                    cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                    Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                End If
                                End Using
                            Next
                            System.Windows.Forms.MessageBox.Show("Printing done.", "Print IPTUPT-PRG Partial Refund General CCP", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        End If
                    End With
                Case "IPTUPT - PRS Partial Refund Specific"
                    With PrintDialog1
                        .AllowSomePages = True

                        If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                Using cryRpt As New ReportDocument
                                Dim Refund As New QuareVel.UC.Refund(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                Refund.LoadRecord()

                                If Len(Refund.RefundReferenceNumber.Trim) > 0 Then
                                    Dim Header As New QuareVel.UC.Header(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    ' Same six-character cut; "IPTUPT - PRS Partial Refund
                                    ' Specific" also gives "IPTUPT".
                                    Header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                    Header.LoadRecord()
                                    Dim Update As New QuareVel.UC.Update(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Update.LoadRecord()
                                    Dim permit As New QuareVel.UC.Permit(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID)
                                    permit.LoadRecord()
                                    Dim Parties As New QuareVel.UC.Parties(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Dim Summary As New UC.Summary(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                    Summary.LoadRecord()

                                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(Header, Update, Parties, Summary, permit)

                                    cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt")
                                    cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                    cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                    cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                    cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                    Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                End If
                                End Using
                            Next
                            System.Windows.Forms.MessageBox.Show("Printing done.", "Print IPTUPT-PRS Partial Refund Specific CCP", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        End If
                    End With
                ' Received rows can mix message types, so the report type is decided per row
                ' instead of by the menu.
                Case "Received CCPs"
                    ' Both loaders are created once and reused across all rows of their type.
                    Dim ucIP As New QuareVel.UC.InPaymentPermit
                    Dim ucUPT As New QuareVel.UC.InPaymentUpdatePermit
                    With PrintDialog1
                        .AllowSomePages = True

                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                ' Read by column name, not by index 0, which is the record key
                                ' passed to the loaders.
                                Dim messagetype As String = row.Cells.Item("Message_Type").Value.ToString
                                Dim updateindicator As String
                                ' The update indicator is read only for IPTUPT rows. For other
                                ' rows it stays Nothing.
                                If messagetype.Contains("IPTUPT") Then
                                    updateindicator = row.Cells.Item("Update_Indicator").Value.ToString
                                End If

                                ' And does not short-circuit, so updateindicator is compared even
                                ' for IPTPMT rows. VB string comparison treats an unset string as
                                ' empty, so those tests are False rather than an error.
                                If messagetype = "IPTPMT" Then
                                    ' The shared selection field is overwritten for each row so
                                    ' that the inner Select picks that row's report. It is
                                    ' restored when the routine ends.
                                    mstrItemMenuSelect = "IPTPMT"
                                ElseIf messagetype = "IPTUPT" And updateindicator = "Amendment" Then
                                    mstrItemMenuSelect = "IPTUPT"
                                ElseIf messagetype = "IPTUPT" And updateindicator = "FRF Full Refund" Then
                                    mstrItemMenuSelect = "IPTUPT - FRF Full Refund"
                                ElseIf messagetype = "IPTUPT" And updateindicator = "PRG Partial Refund General" Then
                                    mstrItemMenuSelect = "IPTUPT - PRG Partial Refund General"
                                ElseIf messagetype = "IPTUPT" And updateindicator = "PRS Partial Refund Specific" Then
                                    mstrItemMenuSelect = "IPTUPT - PRS Partial Refund Specific"
                                Else
                                    mstrItemMenuSelect = String.Empty
                                End If

                                ' These cases repeat the menu-driven branches above, with the same
                                ' templates, writers and refund-reference check, but they share
                                ' one print dialog for all rows.
                                Select Case mstrItemMenuSelect
                                    Case "IPTPMT"
                                        Using cryRpt As New ReportDocument
                                        ' Passes "IPTPMT" directly, as the menu branch does,
                                        ' instead of the selection field.
                                        ucIP.LoadRecord(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, "IPTPMT")
                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(ucIP.InPayment.Header, ucIP.InPayment.HeaderRemarks, ucIP.InPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, ucIP.InPayment.Cargo, ucIP.InPayment.CargoTransportEquipments, ucIP.InPayment.Transports, ucIP.InPayment.Parties, ucIP.InPayment.Licences, ucIP.InPayment.SupportingDocRefs, ucIP.InPayment.Invoices, ucIP.InPayment.Items, ucIP.InPayment.Summary, ucIP.Permit)

                                        cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")
                                        cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                        Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                        End Using
                                    Case "IPTUPT"
                                        Using cryRpt As New ReportDocument
                                        ' Only rows whose indicator is exactly "Amendment" reach
                                        ' here and print the amendment template.
                                        ucUPT.LoadRecord(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, "IPTUPT")
                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(ucUPT.InPayment.Header, ucUPT.InPayment.HeaderRemarks, ucUPT.InPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, ucUPT.InPayment.Cargo, ucUPT.InPayment.CargoTransportEquipments, ucUPT.InPayment.Transports, ucUPT.InPayment.Parties, ucUPT.InPayment.Licences, ucUPT.InPayment.SupportingDocRefs, ucUPT.InPayment.Invoices, ucUPT.InPayment.Items, ucUPT.InPayment.Summary, ucUPT.Permit, ucUPT.UpdateInPayment.Amendment)

                                        cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")
                                        cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                        Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                        End Using
                                    Case "IPTUPT - FRF Full Refund"
                                        Using cryRpt As New ReportDocument
                                        Dim Refund As New QuareVel.UC.Refund(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                        Refund.LoadRecord()

                                        ' The same blank-reference skip as in the menu-driven
                                        ' refund branches: nothing is printed or marked for such a
                                        ' row.
                                        If Len(Refund.RefundReferenceNumber.Trim) > 0 Then
                                            Dim Header As New QuareVel.UC.Header(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            ' mstrItemMenuSelect was just set from this row, so
                                            ' this again yields "IPTUPT".
                                            Header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                            Header.LoadRecord()
                                            Dim Update As New QuareVel.UC.Update(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Update.LoadRecord()
                                            Dim permit As New QuareVel.UC.Permit(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID)
                                            permit.LoadRecord()
                                            Dim Parties As New QuareVel.UC.Parties(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Dim Summary As New UC.Summary(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Summary.LoadRecord()

                                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(Header, Update, Parties, Summary, permit)

                                            cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt")
                                            cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                            cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                            cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                            cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                            Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                        End If
                                        End Using
                                    Case "IPTUPT - PRG Partial Refund General"
                                        Using cryRpt As New ReportDocument
                                        Dim Refund As New QuareVel.UC.Refund(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                        Refund.LoadRecord()

                                        If Len(Refund.RefundReferenceNumber.Trim) > 0 Then
                                            Dim Header As New QuareVel.UC.Header(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            ' mstrItemMenuSelect was just set from this row, so
                                            ' this again yields "IPTUPT".
                                            Header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                            Header.LoadRecord()
                                            Dim Update As New QuareVel.UC.Update(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Update.LoadRecord()
                                            Dim permit As New QuareVel.UC.Permit(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID)
                                            permit.LoadRecord()
                                            Dim Parties As New QuareVel.UC.Parties(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Dim Summary As New UC.Summary(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Summary.LoadRecord()

                                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(Header, Update, Parties, Summary, permit)

                                            cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt")
                                            cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                            cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                            cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                            cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                            Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                        End If
                                        End Using
                                    Case "IPTUPT - PRS Partial Refund Specific"
                                        Using cryRpt As New ReportDocument
                                        Dim Refund As New QuareVel.UC.Refund(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                        Refund.LoadRecord()

                                        If Len(Refund.RefundReferenceNumber.Trim) > 0 Then
                                            Dim Header As New QuareVel.UC.Header(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            ' mstrItemMenuSelect was just set from this row, so
                                            ' this again yields "IPTUPT".
                                            Header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                            Header.LoadRecord()
                                            Dim Update As New QuareVel.UC.Update(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Update.LoadRecord()
                                            Dim permit As New QuareVel.UC.Permit(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID)
                                            permit.LoadRecord()
                                            Dim Parties As New QuareVel.UC.Parties(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Dim Summary As New UC.Summary(row.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                                            Summary.LoadRecord()

                                            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(Header, Update, Parties, Summary, permit)

                                            cryRpt.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "RefundInformation.rpt")
                                            cryRpt.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                            cryRpt.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                            cryRpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                            cryRpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

                                            Call MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                        End If
                                        End Using
                                End Select
                            Next
                            ' One message covers the whole mixed selection, including any refund
                            ' rows that were skipped.
                            System.Windows.Forms.MessageBox.Show("Printing done.", "Print IPTPMT/IPTUPT CCP ", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        End If
                    End With
                Case Else

            End Select
        Catch ex As Exception
            ' The user is told before logging runs, so a failure inside either logger happens
            ' after the message.
            MessageBox.Show("TradEConnect Error at IPT_CCP Print: " & ex.Message & ". Error has been logged")
            ' The local event log entry is written only when the Windows user is in the
            ' Administrators role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ' Every caught error goes to the error database, whatever the user's role.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs on success, on cancel and after an error.
            FlushMemory()
            mstrItemMenuSelect = strMenuSelect
        End Try

    End Sub
#End Region

#Region " Explorer "

    Private WithEvents mfrmCCP As CalnoRix.Windows.Control.Base.frmReportViewer
    Private mboltvCCPClicked As Boolean = False

    Public Sub New()
        InitializeComponent()
        mobjReportSearch = New IPTDecColumns
        ReDim FoundIndex(2000)
        mdteDateFrom = CalnoRixConstant.MinDate
        mdteDateTo = CalnoRixConstant.MinDate
    End Sub

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    ''' <summary>
    ''' Rebinds the grid to the current list and applies the saved column layout to a list that
    ''' holds rows.
    ''' </summary>
    Private Sub All_Load_List_Choices()
        Me.dgvCCPList.Columns.Clear()
        Me.dgvCCPList.DataSource = Me.mbsCCP
        Me.bnCCPList.BindingSource = Me.mbsCCP
        If Me.mbsCCP IsNot Nothing AndAlso Me.mbsCCP.Count <> 0 Then
            Call LoadLastSavedColumns()
        End If
        Me.dgvCCPList.Refresh()
    End Sub

    ''' <summary>
    ''' Sets the date range to the last three days; the list is loaded when the form is shown.
    ''' </summary>
    Public Sub Bind_Controls()
        Call All_Load_List_Choices()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = DateTime.Now
        dtpDateFrom.Value = DateTime.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmCCPExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tsStatusCRNumber.Text = mstrCRNumber
        Me.tsStatusUserID.Text = mstrUserID
        Call LoadTree()
        Me.tviewCCP.ExpandAll()
    End Sub

    Private Sub frmIPT_CCPExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        mstrItemMenuSelect = "Received CCPs"
        Call tviewCCP_Select(mstrItemMenuSelect)
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' The node texts are the keys tviewCCP_Select and the date handlers match.
    ''' </summary>
    Private Sub LoadTree()
        Dim nodeRoot As TreeNode = Me.tviewCCP.Nodes.Add("Received CCPs")
        nodeRoot.Nodes.Add("IPTPMT - In Payment Permit")
        nodeRoot.Nodes.Add("IPTUPT - In Payment Update Permit")
        nodeRoot.Nodes.Add("IPTUPT - FRF Full Refund")
        nodeRoot.Nodes.Add("IPTUPT - PRG Partial Refund General")
        nodeRoot.Nodes.Add("IPTUPT - PRS Partial Refund Specific")
    End Sub

    Private Sub tviewCCP_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewCCP.AfterSelect
        If mboltvCCPClicked Then
            mboltvCCPClicked = False
            tviewCCP_Select(e.Node.Text)
        End If
    End Sub

    Private Sub tviewCCP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewCCP.Click
        mboltvCCPClicked = True
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Me.mboltvCCPClicked Then
            Me.mboltvCCPClicked = False
            If Me.tviewCCP.SelectedNode IsNot Nothing Then
                Call Me.tviewCCP_Select(Me.tviewCCP.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads the folder's permits. The two permit folders keep their short code in
    ''' mstrItemMenuSelect; the refund folders and "Received CCPs" keep the node text, the values
    ''' the print and e-mail handlers match.
    ''' </summary>
    Private Sub tviewCCP_Select(ByVal tvSelectedText As String)
        If mdteDateTo = CalnoRixConstant.MinDate Or mdteDateFrom = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Select Case tvSelectedText
            Case "IPTPMT - In Payment Permit"
                mstrItemMenuSelect = "IPTPMT"
            Case "IPTUPT - In Payment Update Permit"
                mstrItemMenuSelect = "IPTUPT"
            Case "Received CCPs", "IPTUPT - FRF Full Refund", "IPTUPT - PRG Partial Refund General", "IPTUPT - PRS Partial Refund Specific"
                mstrItemMenuSelect = tvSelectedText
            Case Else
                Exit Sub
        End Select
        Call LoadIPTPermitData()
        If mstrItemMenuSelect = "Received CCPs" Then
            MarkasALLPrintDocuments()
        ElseIf mstrItemMenuSelect = "IPTPMT" Then
            MarkasUnPrintDocuments()
        Else
            MarkasUnPrintUpdateDocuments()
        End If
        lblTotalCount.Text = "There were " & mbsCCP.Count & " record(s) found."
        lblSearchResultInfo.Visible = (mbsCCP.Count = 0)
        Me.Cursor = Cursors.Default
        ToolStripProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the selected permit's report in the report viewer, chosen by the row's message type.
    ''' </summary>
    Private Sub dgvCCPList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCCPList.DoubleClick
        Try
            If mfrmCCP IsNot Nothing AndAlso Not mfrmCCP.IsDisposed Then
                mfrmCCP.Dispose()
            End If
            If Me.dgvCCPList.SelectedRows.Count <> 1 Then
                MessageBox.Show("Please select only 1 record.", "Print IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Me.mbsCCP Is Nothing OrElse Me.mbsCCP.Current Is Nothing Then Exit Sub
            Dim strJobNumber As String = Me.dgvCCPList.SelectedRows(0).Cells(0).Value.ToString
            Select Case Me.dgvCCPList.SelectedRows(0).Cells("Message_Type").Value.ToString
                Case "IPTPMT"
                    Dim permit As New QuareVel.UC.InPaymentPermit
                    permit.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "IPTPMT")
                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(permit.InPayment.Header, permit.InPayment.HeaderRemarks, permit.InPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, permit.InPayment.Cargo, permit.InPayment.CargoTransportEquipments, permit.InPayment.Transports, permit.InPayment.Parties, permit.InPayment.Licences, permit.InPayment.SupportingDocRefs, permit.InPayment.Invoices, permit.InPayment.Items, permit.InPayment.Summary, permit.Permit)
                    mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTPMT")
                Case "IPTUPT"
                    Dim permit As New QuareVel.UC.InPaymentUpdatePermit
                    permit.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "IPTUPT")
                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(permit.InPayment.Header, permit.InPayment.HeaderRemarks, permit.InPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, permit.InPayment.Cargo, permit.InPayment.CargoTransportEquipments, permit.InPayment.Transports, permit.InPayment.Parties, permit.InPayment.Licences, permit.InPayment.SupportingDocRefs, permit.InPayment.Invoices, permit.InPayment.Items, permit.InPayment.Summary, permit.Permit, permit.UpdateInPayment.Amendment)
                    mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("IPTUPT")
                Case Else
                    Exit Sub
            End Select
            mfrmCCP.WindowState = FormWindowState.Maximized
            mfrmCCP.Show()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at IPT_CCP: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Call FlushMemory()
        End Try
    End Sub

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    ''' <summary>
    ''' Lists the received IPTPMT and IPTUPT permits and refunds by permit approval date, through CCPPermitList.LoadFolders.
    ''' </summary>
    Private Sub LoadIPTPermitData()
        Dim dtPermits As DataTable = CCPPermitList.LoadFolders(mstrCRNumber, mstrUserID, {"IPTPMT", "IPTUPT", "IPTUPT - FRF Full Refund", "IPTUPT - PRG Partial Refund General", "IPTUPT - PRS Partial Refund Specific"}, _
                                                               {"IPTPMT - In Payment Permit", "IPTUPT - In Payment Update Permit (Amendment/CNL)", "IPTUPT/FRF - In Payment Full Refund", "IPTUPT/PRG - In Payment Partial Refund General", "IPTUPT/PRS - In Payment Partial Refund Specific"}, _
                                                               mstrItemMenuSelect, "Permit Approval Date From", mdteDateFrom, mdteDateTo)
        mbsCCP = New BindingSource(dtPermits, "")
        If dtPermits.Columns.Contains("Job_Number") Then mbsCCP.Sort = "Job_Number DESC"
        Call All_Load_List_Choices()
    End Sub

    ''' <summary>
    ''' Shows the listed permits that are not yet printed in bold, from each row's stored print
    ''' indicator.
    ''' </summary>
    Private Sub MarkasUnPrintDocuments()
        Call Change_DataGridView_RowFont()
    End Sub

    Private Sub MarkasUnPrintUpdateDocuments()
        Call Change_DataGridView_RowFont()
    End Sub

    Private Sub MarkasALLPrintDocuments()
        Call Change_DataGridView_RowFont()
    End Sub

#End Region

End Class
