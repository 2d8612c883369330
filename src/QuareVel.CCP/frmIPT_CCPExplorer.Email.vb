Imports System.Drawing.Printing
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports System.Data.OleDb
Imports CalnoRix.Windows.Control.Base
Imports System.Net.Mail
Imports System.IO
Imports CreateXML

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmIPT_CCPExplorer
    Inherits System.Windows.Forms.Form

#Region " Email "
    ''' <summary>
    ''' Exports the report for the single selected grid row as RTF to C:\CCP. The report kind
    ''' depends on mstrItemMenuSelect. The handler then opens a new mail with the permit number in
    ''' the subject and tries to attach the file by keystrokes.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailToolStripMenuItem.Click
        Dim itmCount As Integer = 0
        Dim intRow As Integer = 0
        Dim strApplicant As String = ""
        Dim intSelectedRowCount As Integer
        Dim strPath As String
        Dim strRef As String = ""
        Dim strChk As String = ""
        ' Declared here because the outer "Catch ex" has no As clause, and in that form Visual
        ' Basic reuses an existing local.
        Dim ex As Exception

        ' The trailing backslash is required because file names are appended to strPath by plain
        ' concatenation.
        strPath = "C:\CCP\"
        ' Creates the export folder on each call if it is missing. This must happen before any
        ' export writes into it.
        If Not System.IO.Directory.Exists("C:\CCP") Then
            System.IO.Directory.CreateDirectory("C:\CCP")
        End If

        Try

        Catch ex
        End Try

        Try
            With Me
                ' With no mbsCCP or no current item, the handler does nothing beyond resetting the
                ' cursor.
                If .mbsCCP IsNot Nothing AndAlso .mbsCCP.Current IsNot Nothing Then
                    ' Only more than one selected row is rejected. A count of zero still reaches
                    ' SelectedRows(0).
                    intSelectedRowCount = Me.dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)
                    If intSelectedRowCount > 1 Then
                        MessageBox.Show("Please select only 1 record.", "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                    ' itmCount stays 0, so this is always the first selected row. Cell 0 supplies
                    ' the record key used for loading and for the file name.
                    intRow = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows(itmCount))
                    strApplicant = dgvCCPList.Rows(intRow).Cells(2).FormattedValue.ToString
                    strChk = dgvCCPList.Rows(intRow).Cells(0).FormattedValue.ToString
                    dgvCCPList.SelectedRows(itmCount).Selected = True

                    ' Each Case string must match mstrItemMenuSelect exactly. Any other value
                    ' matches Case Else and does nothing.
                    Select Case mstrItemMenuSelect
                        Case "IPTPMT"
                            Dim obj As New InPaymentPermit
                            Dim exportOptions As CrystalDecisions.Shared.ExportOptions
                            Dim Diskfileoption As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Dim filename As String = ""
                            Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument
                            Dim strPermitNo As String = ""
                            Dim vrow As DataGridViewRow
                            Dim strType As String
                            Dim intppm As Integer = 0

                            ' Every Exit Sub after this point resets the cursor first, so the wait
                            ' cursor does not stay on.
                            Me.Cursor = Cursors.WaitCursor

                            With Me.SaveFileDialog1
                                .InitialDirectory = strPath
                                .DereferenceLinks = False
                                .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                .DefaultExt = "*.rtf"
                                .AddExtension = True
                                .FilterIndex = 1
                                .RestoreDirectory = True
                                .FileName = strChk
                                .OverwritePrompt = True
                                .SupportMultiDottedExtensions = True
                                ' The dialog is only configured here and is not shown, so FileName
                                ' is still strChk. With strChk = "ABC123" the export path is
                                ' C:\CCP\ABC123.rtf.
                                filename = strPath & SaveFileDialog1.FileName & ".rtf"
                            End With

                            ' Only one row can be selected at this point, so the loop makes a
                            ' single pass. Each pass reloads the record by strChk, not from vrow.
                            For Each vrow In dgvCCPList.SelectedRows
                                intppm += 1
                                Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument

                                obj.LoadRecord(strChk, mstrCRNumber, mstrUserID)


                                ' The declaration data is written on every pass, before the report
                                ' is loaded and exported.
                                NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(obj.InPayment.Header, obj.InPayment.HeaderRemarks, obj.InPayment.HeaderCustomsProcedureCodes, New UC.Certificate, obj.InPayment.Cargo, obj.InPayment.CargoTransportEquipments, obj.InPayment.Transports, obj.InPayment.Parties, obj.InPayment.Licences, obj.InPayment.SupportingDocRefs, obj.InPayment.Invoices, obj.InPayment.Items, obj.InPayment.Summary, obj.Permit)
                                ' The subject uses the permit number from the last pass of the
                                ' loop.
                                strPermitNo = obj.HeaderPermitNumber

                                ' getDatabaseDirectory() is joined to the file name without a
                                ' separator, so it must return a path that ends in a backslash.
                                Report.Load(CalnoRixRegReader.getDatabaseDirectory() & "CargoClearancePermit.rpt")
                                ' If the report fails to load, the export is skipped without a
                                ' message, but the mail is still opened below.
                                If Report.IsLoaded Then
                                    strType = System.IO.Path.GetExtension(filename)
                                    Diskfileoption = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                    Diskfileoption.DiskFileName = filename
                                    exportOptions = Report.ExportOptions
                                    With exportOptions
                                        .DestinationOptions = Diskfileoption
                                        .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                        .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                    End With
                                    ' A failed export resets the cursor and leaves the handler
                                    ' before any mail is opened.
                                    Try
                                        Report.Export()
                                    Catch exTradeConnect As Exception
                                        Me.Cursor = Cursors.Default
                                        MessageBox.Show("TradeConnect Export Error: " & exTradeConnect.Message, "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK)
                                        Report.Close()
                                        Report.Dispose()
                                        Exit Sub
                                    End Try
                                End If
                                Report.Close()
                                Report.Dispose()
                            Next
                            Try
                                ' With strChk = "ABC123" and permit "P0001", the subject is
                                ' "Emailing Permit : ABC123/P0001" and the body is empty. The
                                ' values are not URL-encoded, so an "&" or "?" in either would
                                ' split or cut off the subject.
                                strRef = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitNo & "&Body="
                                ' Opens the default mailto handler. If no handler is registered,
                                ' the exception goes to the Catch below, which resets the cursor
                                ' and shows the Outlook message.
                                System.Diagnostics.Process.Start(strRef)
                                ' Blocks the UI thread for one second so the mail window opened by
                                ' Process.Start can appear before the keystrokes are sent. If it
                                ' takes longer, the keys land in another window.
                                System.Threading.Thread.Sleep(1000)
                                ' In SendKeys, % means Alt, so this sends Alt+I, then A, then
                                ' types the file name, two Tabs and Enter into whichever window
                                ' has focus at that moment. The typed name is the full export path
                                ' in filename. Characters such as + ^ % ~ ( ) {
                                ' } [ ] in the name are read as SendKeys codes, not as literal
                                ' text.
                                SendKeys.Send("%ia" & filename & "{TAB}{TAB}{ENTER}")
                            Catch exInternet As Exception
                                Me.Cursor = Cursors.Default
                                ' The same message is shown for any failure in opening the mail or
                                ' sending the keys, after the file has already been written.
                                MessageBox.Show("Please check Outlook email configuration.", "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End Try
                            Me.Cursor = Cursors.Default

                        Case "IPTUPT"
                            Dim obj As New InPaymentUpdatePermit
                            Dim exportOptions As CrystalDecisions.Shared.ExportOptions
                            Dim Diskfileoption As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Dim filename As String = ""
                            Dim strType As String
                            Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument
                            Dim strPermitNo As String = ""
                            Dim ref As Refund
                            Dim vrow As DataGridViewRow
                            Dim intppm As Integer = 0
                            ref = New Refund(strChk, mstrCRNumber, mstrUserID, True)
                            ref.LoadRecord()
                            ' Unlike the other branches, the refund record is loaded before the
                            ' wait cursor is shown.
                            Me.Cursor = Cursors.WaitCursor
                            ' A refund reference that is non-blank after trimming selects the
                            ' refund report. A blank one selects the amendment report in the Else
                            ' branch.
                            If Len(ref.RefundReferenceNumber.Trim) > 0 Then
                                ' Header, Update, Permit and Summary are loaded once for the same
                                ' key, outside the loop. Parties is constructed but LoadRecord is
                                ' not called on it here.
                                Dim header As New Header(strChk, mstrCRNumber, mstrUserID, True)
                                header.LoadRecord()
                                Dim Rfa As New Update(strChk, mstrCRNumber, mstrUserID, True)
                                Rfa.LoadRecord()
                                Dim prt As New Permit(strChk, mstrCRNumber, mstrUserID)
                                prt.LoadRecord()
                                Dim parties As New Parties(strChk, mstrCRNumber, mstrUserID, True)
                                Dim Summary As New Summary(strChk, mstrCRNumber, mstrUserID, True)
                                Summary.LoadRecord()

                                With Me.SaveFileDialog1
                                    .InitialDirectory = strPath
                                    .DereferenceLinks = False
                                    .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                    .DefaultExt = "*.rtf"
                                    .AddExtension = True
                                    .FilterIndex = 1
                                    .RestoreDirectory = True
                                    .FileName = strChk
                                    .OverwritePrompt = True
                                    .SupportMultiDottedExtensions = True
                                    filename = strPath & SaveFileDialog1.FileName & ".rtf"
                                End With

                                For Each vrow In dgvCCPList.SelectedRows
                                    intppm += 1
                                    Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument

                                    ' The refund report uses the objects loaded above, not obj.
                                    ' strPermitNo therefore comes from prt.PermitNumber.
                                    NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(header, Rfa, parties, Summary, prt)

                                    strPermitNo = prt.PermitNumber
                                    ' Both the IPTUPT refund path and the three refund cases
                                    ' export RefundInformation.rpt to the same C:\CCP\<key>.rtf
                                    ' path.
                                    Report.Load(CalnoRixRegReader.getDatabaseDirectory() & "RefundInformation.rpt")
                                    If Report.IsLoaded Then
                                        strType = System.IO.Path.GetExtension(filename)
                                        Diskfileoption = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                        Diskfileoption.DiskFileName = filename
                                        exportOptions = Report.ExportOptions
                                        With exportOptions
                                            .DestinationOptions = Diskfileoption
                                            .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                            .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                        End With
                                        Try
                                            Report.Export()
                                        Catch exTradeConnect As Exception
                                            Me.Cursor = Cursors.Default
                                            ' The export error leaves the handler, so in the
                                            ' refund path strApplicant is not cleared and no mail
                                            ' is opened.
                                            MessageBox.Show("TradeConnect Export Error: " & exTradeConnect.Message, "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK)
                                            Report.Close()
                                            Report.Dispose()
                                            Exit Sub
                                        End Try
                                    End If
                                    Report.Close()
                                    Report.Dispose()
                                Next
                                Try
                                    strRef = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitNo & "&Body="
                                    System.Diagnostics.Process.Start(strRef)
                                    System.Threading.Thread.Sleep(1000)
                                    SendKeys.Send("%ia" & filename & "{TAB}{TAB}{ENTER}")
                                Catch exResponding As Exception
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Please check Outlook email configuration.", "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End Try
                                strApplicant = Nothing
                                Me.Cursor = Cursors.Default
                            Else

                                ' Amendment path: the refund reference is blank, so the amendment
                                ' report is built from obj.
                                Me.Cursor = Cursors.WaitCursor
                                With Me.SaveFileDialog1
                                    .InitialDirectory = strPath
                                    .DereferenceLinks = False
                                    .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                    .DefaultExt = "*.rtf"
                                    .AddExtension = True
                                    .FilterIndex = 1
                                    .RestoreDirectory = True
                                    .FileName = strChk
                                    .OverwritePrompt = True
                                    .SupportMultiDottedExtensions = True
                                    filename = strPath & SaveFileDialog1.FileName & ".rtf"
                                End With

                                For Each vrow In dgvCCPList.SelectedRows
                                    intppm += 1
                                    Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument

                                    ' The fourth argument "IPTUPT" is passed explicitly. Both this
                                    ' path and the refund cases load obj with it.
                                    obj.LoadRecord(strChk, mstrCRNumber, mstrUserID, "IPTUPT")

                                    ' Same arguments as the payment report, plus the amendment
                                    ' taken from obj.UpdateInPayment.
                                    NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(obj.InPayment.Header, obj.InPayment.HeaderRemarks, obj.InPayment.HeaderCustomsProcedureCodes, New UC.Certificate, obj.InPayment.Cargo, obj.InPayment.CargoTransportEquipments, obj.InPayment.Transports, obj.InPayment.Parties, obj.InPayment.Licences, obj.InPayment.SupportingDocRefs, obj.InPayment.Invoices, obj.InPayment.Items, obj.InPayment.Summary, obj.Permit, obj.UpdateInPayment.Amendment)
                                    strPermitNo = obj.HeaderPermitNumber

                                    ' The amendment report has its own .rpt file but is written to
                                    ' the same path as the payment report, C:\CCP\<key>.rtf.
                                    Report.Load(CalnoRixRegReader.getDatabaseDirectory() & "CargoClearanceAmendmentPermit.rpt")
                                    If Report.IsLoaded Then
                                        strType = System.IO.Path.GetExtension(filename)
                                        Diskfileoption = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                        Diskfileoption.DiskFileName = filename
                                        exportOptions = Report.ExportOptions
                                        With exportOptions
                                            .DestinationOptions = Diskfileoption
                                            .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                            .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                        End With
                                        Try
                                            Report.Export()
                                        Catch exTradeConnect As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show("TradeConnect Export Error: " & exTradeConnect.Message, "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK)
                                            Report.Close()
                                            Report.Dispose()
                                            Exit Sub
                                        End Try
                                    End If
                                    Report.Close()
                                    Report.Dispose()
                                Next

                                Try
                                    strRef = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitNo & "&Body="
                                    System.Diagnostics.Process.Start(strRef)
                                    System.Threading.Thread.Sleep(1000)
                                    SendKeys.Send("%ia" & filename & "{TAB}{TAB}{ENTER}")
                                Catch exResponding As Exception
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Please check Outlook email configuration.", "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End Try
                            End If
                            Me.Cursor = Cursors.Default

                        Case "IPTUPT - FRF Full Refund"
                            Dim obj As New InPaymentUpdatePermit
                            Dim exportOptions As CrystalDecisions.Shared.ExportOptions
                            Dim Diskfileoption As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Dim strType As String
                            Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument
                            Dim strPermitNo As String = ""
                            Dim ref As Refund
                            Dim vrow As DataGridViewRow
                            Dim intppm As Integer = 0
                            Dim strRefFullRefund As String
                            ref = New Refund(strChk, mstrCRNumber, mstrUserID, True)
                            ref.LoadRecord()
                            ' The refund cases act only when a refund reference exists. Otherwise
                            ' nothing is exported or mailed, and only the cursor is reset.
                            If Len(ref.RefundReferenceNumber.Trim) > 0 Then
                                Dim header As New Header(strChk, mstrCRNumber, mstrUserID, True)
                                ' Takes the first six characters of the menu key, so "IPTUPT - FRF
                                ' Full Refund" gives "IPTUPT". MessageType is set before
                                ' header.LoadRecord runs.
                                header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                header.LoadRecord()
                                Dim Rfa As New Update(strChk, mstrCRNumber, mstrUserID, True)
                                Rfa.LoadRecord()
                                Dim prt As New Permit(strChk, mstrCRNumber, mstrUserID)
                                prt.LoadRecord()
                                Dim parties As New Parties(strChk, mstrCRNumber, mstrUserID, True)
                                Dim Summary As New Summary(strChk, mstrCRNumber, mstrUserID, True)
                                Summary.LoadRecord()
                                Me.Cursor = Cursors.WaitCursor
                                strRefFullRefund = ""
                                Me.Cursor = Cursors.WaitCursor
                                With Me.SaveFileDialog1
                                    .InitialDirectory = strPath
                                    .DereferenceLinks = False
                                    .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                    .DefaultExt = "*.rtf"
                                    .AddExtension = True
                                    .FilterIndex = 1
                                    .RestoreDirectory = True
                                    .FileName = strChk
                                    .OverwritePrompt = True
                                    .SupportMultiDottedExtensions = True

                                    ' In the three refund cases the export path is held in
                                    ' strRefFullRefund instead of filename. Its value is still
                                    ' C:\CCP\<key>.rtf.
                                    strRefFullRefund = strPath & SaveFileDialog1.FileName & ".rtf"
                                End With
                                For Each vrow In dgvCCPList.SelectedRows
                                    intppm += 1
                                    Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                    ' obj is loaded only so the subject can use
                                    ' obj.HeaderPermitNumber. The report itself is written from
                                    ' header, Rfa, parties, Summary and prt.
                                    obj.LoadRecord(strChk, mstrCRNumber, mstrUserID, "IPTUPT")
                                    NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(header, Rfa, parties, Summary, prt)
                                    ' In these cases the subject's permit number comes from obj,
                                    ' while the IPTUPT refund path uses prt.PermitNumber.
                                    strPermitNo = obj.HeaderPermitNumber

                                    Report.Load(CalnoRixRegReader.getDatabaseDirectory() & "RefundInformation.rpt")
                                    If Report.IsLoaded Then
                                        strType = System.IO.Path.GetExtension(strRefFullRefund)
                                        Diskfileoption = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                        Diskfileoption.DiskFileName = strRefFullRefund
                                        exportOptions = Report.ExportOptions
                                        With exportOptions
                                            .DestinationOptions = Diskfileoption
                                            .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                            .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                        End With
                                        Try
                                            Report.Export()
                                        Catch exTradeConnect As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show("TradeConnect Export Error: " & exTradeConnect.Message, "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK)
                                            Report.Close()
                                            Report.Dispose()
                                            Exit Sub
                                        End Try
                                    End If
                                    Report.Close()
                                    Report.Dispose()
                                Next
                                Try
                                    strRef = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitNo & "&Body="
                                    System.Diagnostics.Process.Start(strRef)
                                    System.Threading.Thread.Sleep(1000)
                                    SendKeys.Send("%ia" & strRefFullRefund & "{TAB}{TAB}{ENTER}")
                                Catch exResponding As Exception
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Please check Outlook email configuration.", "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End Try
                            End If
                            Me.Cursor = Cursors.Default

                        Case "IPTUPT - PRG Partial Refund General"
                            Dim obj As New InPaymentUpdatePermit
                            Dim exportOptions As CrystalDecisions.Shared.ExportOptions
                            Dim Diskfileoption As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Dim strType As String
                            Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument
                            Dim strPermitNo As String = ""
                            Dim ref As Refund
                            Dim vrow As DataGridViewRow
                            Dim intppm As Integer = 0
                            Dim strRefFullRefund As String

                            ref = New Refund(strChk, mstrCRNumber, mstrUserID, True)
                            ref.LoadRecord()
                            If Len(ref.RefundReferenceNumber.Trim) > 0 Then
                                Dim header As New Header(strChk, mstrCRNumber, mstrUserID, True)
                                ' Same six-character cut as the Full Refund case. "IPTUPT - PRG
                                ' Partial Refund General" also gives "IPTUPT".
                                header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                header.LoadRecord()
                                Dim Rfa As New Update(strChk, mstrCRNumber, mstrUserID, True)
                                Rfa.LoadRecord()
                                Dim prt As New Permit(strChk, mstrCRNumber, mstrUserID)
                                prt.LoadRecord()
                                Dim parties As New Parties(strChk, mstrCRNumber, mstrUserID, True)
                                Dim Summary As New Summary(strChk, mstrCRNumber, mstrUserID, True)
                                Summary.LoadRecord()
                                Me.Cursor = Cursors.WaitCursor
                                strRefFullRefund = ""
                                With Me.SaveFileDialog1
                                    .InitialDirectory = strPath
                                    .DereferenceLinks = False
                                    .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                    .DefaultExt = "*.rtf"
                                    .AddExtension = True
                                    .FilterIndex = 1
                                    .RestoreDirectory = True
                                    .FileName = strChk
                                    .OverwritePrompt = True
                                    .SupportMultiDottedExtensions = True

                                    strRefFullRefund = strPath & SaveFileDialog1.FileName & ".rtf"
                                End With
                                For Each vrow In dgvCCPList.SelectedRows
                                    intppm += 1
                                    Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                    obj.LoadRecord(strChk, mstrCRNumber, mstrUserID, "IPTUPT")
                                    ' General and Specific partial refunds both use the same
                                    ' refund report and the same XML writer as Full Refund.
                                    NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(header, Rfa, parties, Summary, prt)
                                    strPermitNo = obj.HeaderPermitNumber

                                    Report.Load(CalnoRixRegReader.getDatabaseDirectory() & "RefundInformation.rpt")
                                    If Report.IsLoaded Then
                                        strType = System.IO.Path.GetExtension(strRefFullRefund)
                                        Diskfileoption = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                        Diskfileoption.DiskFileName = strRefFullRefund
                                        exportOptions = Report.ExportOptions
                                        With exportOptions
                                            .DestinationOptions = Diskfileoption
                                            .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                            .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                        End With
                                        Try
                                            Report.Export()
                                        Catch exTradeConnect As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show("TradeConnect Export Error: " & exTradeConnect.Message, "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK)
                                            Report.Close()
                                            Report.Dispose()
                                            Exit Sub
                                        End Try
                                    End If
                                    Report.Close()
                                    Report.Dispose()
                                Next
                                Try
                                    strRef = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitNo & "&Body="
                                    System.Diagnostics.Process.Start(strRef)
                                    System.Threading.Thread.Sleep(1000)
                                    SendKeys.Send("%ia" & strRefFullRefund & "{TAB}{TAB}{ENTER}")
                                Catch exResponding As Exception
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Please check Outlook email configuration.", "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End Try
                            End If
                            Me.Cursor = Cursors.Default
                        Case "IPTUPT - PRS Partial Refund Specific"
                            Dim obj As New InPaymentUpdatePermit
                            Dim exportOptions As CrystalDecisions.Shared.ExportOptions
                            Dim Diskfileoption As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Dim strType As String
                            Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument
                            Dim strPermitNo As String = ""
                            Dim ref As Refund
                            Dim vrow As DataGridViewRow
                            Dim intppm As Integer = 0
                            Dim strRefFullRefund As String
                            ref = New Refund(strChk, mstrCRNumber, mstrUserID, True)
                            ref.LoadRecord()
                            If Len(ref.RefundReferenceNumber.Trim) > 0 Then
                                Dim header As New Header(strChk, mstrCRNumber, mstrUserID, True)
                                ' Same six-character cut. "IPTUPT - PRS Partial Refund Specific"
                                ' gives "IPTUPT".
                                header.MessageType = Mid(mstrItemMenuSelect, 1, 6)
                                header.LoadRecord()
                                Dim Rfa As New Update(strChk, mstrCRNumber, mstrUserID, True)
                                Rfa.LoadRecord()
                                Dim prt As New Permit(strChk, mstrCRNumber, mstrUserID)
                                prt.LoadRecord()
                                Dim parties As New Parties(strChk, mstrCRNumber, mstrUserID, True)
                                Dim Summary As New Summary(strChk, mstrCRNumber, mstrUserID, True)
                                Summary.LoadRecord()
                                Me.Cursor = Cursors.WaitCursor
                                strRefFullRefund = ""
                                Me.Cursor = Cursors.WaitCursor
                                With Me.SaveFileDialog1
                                    .InitialDirectory = strPath
                                    .DereferenceLinks = False
                                    .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                    .DefaultExt = "*.rtf"
                                    .AddExtension = True
                                    .FilterIndex = 1
                                    .RestoreDirectory = True
                                    .FileName = strChk
                                    .OverwritePrompt = True
                                    .SupportMultiDottedExtensions = True

                                    strRefFullRefund = strPath & SaveFileDialog1.FileName & ".rtf"
                                End With
                                For Each vrow In dgvCCPList.SelectedRows
                                    intppm += 1
                                    Report = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                    obj.LoadRecord(strChk, mstrCRNumber, mstrUserID, "IPTUPT")
                                    NewTradeNetDeclarationXML.WriteNewTradeNetRefundReport(header, Rfa, parties, Summary, prt)
                                    strPermitNo = obj.HeaderPermitNumber

                                    Report.Load(CalnoRixRegReader.getDatabaseDirectory() & "RefundInformation.rpt")
                                    If Report.IsLoaded Then
                                        strType = System.IO.Path.GetExtension(strRefFullRefund)
                                        Diskfileoption = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                        Diskfileoption.DiskFileName = strRefFullRefund
                                        exportOptions = Report.ExportOptions
                                        With exportOptions
                                            .DestinationOptions = Diskfileoption
                                            .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                            .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                        End With
                                        Try
                                            Report.Export()
                                        Catch exTradeConnect As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show("TradeConnect Export Error: " & exTradeConnect.Message, "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK)
                                            Report.Close()
                                            Report.Dispose()
                                            Exit Sub
                                        End Try
                                    End If
                                    Report.Close()
                                    Report.Dispose()
                                Next
                                Try
                                    strRef = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitNo & "&Body="
                                    System.Diagnostics.Process.Start(strRef)
                                    System.Threading.Thread.Sleep(1000)
                                    SendKeys.Send("%ia" & strRefFullRefund & "{TAB}{TAB}{ENTER}")
                                Catch exResponding As Exception
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("Please check Outlook email configuration.", "E-mail IPTPMT/IPTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Sub
                                End Try
                            End If
                            Me.Cursor = Cursors.Default
                        ' Unlisted menu keys do nothing, and the cursor is reset after the Try.
                        Case Else
                    End Select
                End If
            End With

        Catch ex
            ' Catches anything not handled by an inner Try, including SelectedRows(0) failing when
            ' no row is selected. It resets the cursor, shows the error and logs it, as Print does.
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at IPT_CCP E-mail: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
        ' Reached on every path that does not leave through Exit Sub, including after the outer
        ' Catch.
        Me.Cursor = Cursors.Default



    End Sub
#End Region

End Class
