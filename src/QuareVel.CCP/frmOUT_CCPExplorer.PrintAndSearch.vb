Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports CalnoRix.Windows.Control.Base.Others
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmOUT_CCPExplorer
    Inherits System.Windows.Forms.Form

#Region "Variables"
    Private mobjAccount As Account
    ''' <summary>
    ''' The last filled slot in FoundIndex.
    ''' </summary>
    Private rowIndex As Integer
    ''' <summary>
    ''' Matches left before Find Next wraps around.
    ''' </summary>
    Private mTotRowCount As Integer
    'for CCP list
#End Region

    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tviewCCP As System.Windows.Forms.TreeView
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Builds a 12-character job number from an 8-character yyyyMMdd date and a 4-digit zero-padded
    ''' sequence. For example, sequence 7 on any day gives the date followed by "0007". The sequence
    ''' row is keyed by the status label text and the account's mailbox type.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Dim objException As CalnoRixException
        Dim objSequenceNumber As SequenceNumber
        Dim intSeq As Integer = 0
        Dim strSeq As String = ""
        Dim strJobNo As String = ""
        Dim strYearMonthDay As String = ""

        Try
            ' No account, or one with a blank sequence mailbox type, has no range to draw from, so
            ' the call stops before any sequence row is loaded.
            If mobjAccount Is Nothing OrElse Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw objException
            End If
            objSequenceNumber = New SequenceNumber(tsStatusCRNumber.Text, _
                                mobjAccount.MailboxTypeForSequence)
            objSequenceNumber.LoadRecord()

            'If transaction date if today
            If objSequenceNumber.PermitSequenceDate = Date.Now.Date Then
                intSeq = objSequenceNumber.PermitSequence + 1
            Else 'trans date is another date
                objSequenceNumber.PermitSequenceDate = Date.Now.Date
                intSeq = objSequenceNumber.PermitStartSequence
            End If

            If intSeq > objSequenceNumber.PermitEndSequence Then
                objException = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw objException
            End If

            strYearMonthDay = StringFormatDateNow()
            Select Case Len(intSeq.ToString)
                Case 1
                    strSeq = "000" & intSeq.ToString
                Case 2
                    strSeq = "00" & intSeq.ToString
                Case 3
                    strSeq = "0" & intSeq.ToString
                Case 4
                    strSeq = intSeq.ToString
            End Select
            strJobNo = strYearMonthDay & strSeq
            ' Sequences of five or more digits match no Case above and leave strSeq empty, so the
            ' job number is only 8 characters and is rejected here instead of being built with a
            ' wider sequence.
            If Len(strJobNo.Trim) <> 12 Then
                objException = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw objException
            End If

            ' The new sequence is stored only after the length check passes, so a rejected job
            ' number never advances the saved sequence.
            objSequenceNumber.PermitSequence = intSeq
            'Update SequenceNumber
            objSequenceNumber.Update()

        Catch ex As Exception
            Throw ex

        Finally
            objSequenceNumber = Nothing
            intSeq = Nothing
            strSeq = Nothing
            strYearMonthDay = Nothing
            objException = Nothing
        End Try

        Return strJobNo
    End Function

    ''' <summary>
    ''' Returns today's date as yyyyMMdd, always 8 characters. For example, month 3 and day 9 become
    ''' "03" and "09".
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim strDateDB As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim strMonthFormat As String = ""
        Dim strDayFormat As String = ""

        Try
            strMonth = Date.Now.Month.ToString
            strDay = Date.Now.Day.ToString

            'for only 8 chars date string
            If Len(strMonth) = 1 Then
                strMonthFormat = "0" & strMonth
            Else
                strMonthFormat = strMonth
            End If
            If Len(strDay) = 1 Then
                strDayFormat = "0" & strDay
            Else
                strDayFormat = strDay
            End If

            strDateDB = Date.Now.Year.ToString & strMonthFormat & strDayFormat
        Catch ex As Exception
            Throw ex
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try

        Return strDateDB
    End Function

#Region "menu"
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Dim objCargoClearanceDeclaration As OutwardPermit
        Dim objCrystalReport As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim objRow As DataGridViewRow

        Dim objUpdateDeclaration As OutwardUpdatePermit
        Dim objUpdateCrystalReport As CrystalDecisions.CrystalReports.Engine.ReportDocument

        Dim objHistoryCrystalReport As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim strMessageType As String
        Dim objRowHistory As DataGridViewRow

        Dim objUpdateHistoryPermit As OutwardUpdatePermit
        Dim objCargoHistoryPermit As OutwardPermit

        Try
            ' The print path follows the tree selection. The two permit types each use one fixed
            ' report, and received CCPs choose a report per row.
            Select Case mstrItemMenuSelect
                Case "OUTPMT" 'Cargo Clearance/Permit items
                    'for OUTPMT
                    objCargoClearanceDeclaration = New OutwardPermit()
                    With PrintDialog1
                        .AllowSomePages = True

                        'show the print dialog on screen
                        If .ShowDialog() = DialogResult.OK Then
                            ' Each selected row is loaded by the key in its first cell into the
                            ' same permit object. The report data is written for that row before
                            ' the .rpt file is loaded and printed, so every report shows its own
                            ' row.
                            For Each objRow In dgvCCPList.SelectedRows
                                objCrystalReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                objCargoClearanceDeclaration.LoadRecord(objRow.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, "OUTPMT")
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                                    objCargoClearanceDeclaration.Outward.Header, objCargoClearanceDeclaration.Outward.HeaderRemarks, _
                                                    objCargoClearanceDeclaration.Outward.HeaderCustomsProcedureCodes, objCargoClearanceDeclaration.Outward.Certificate, _
                                                    objCargoClearanceDeclaration.Outward.Cargo, _
                                                    objCargoClearanceDeclaration.Outward.CargoTransportEquipments, _
                                                    objCargoClearanceDeclaration.Outward.Transports, objCargoClearanceDeclaration.Outward.Parties, objCargoClearanceDeclaration.Outward.Licences, _
                                                    objCargoClearanceDeclaration.Outward.SupportingDocRefs, New Invoices, objCargoClearanceDeclaration.Outward.Items, objCargoClearanceDeclaration.Outward.Summary, _
                                                    objCargoClearanceDeclaration.Permit)


                                objCrystalReport.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                                'set print options
                                objCrystalReport.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, PaperSize)
                                objCrystalReport.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, PaperSource)
                                objCrystalReport.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                ' AllowSomePages lets the user pick a page range, and FromPage and
                                ' ToPage pass that range to every report in the batch.
                                objCrystalReport.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                objCrystalReport.Close()
                                objCrystalReport.Dispose()
                                ' The row is marked as printed right after its own report is sent.
                                ' If a later row fails, the earlier rows stay printed and marked.
                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                            Next
                            MessageBox.Show("Printing done.", "Print OUTPMT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If 'this immediately prints the reports to printer
                    End With 'print dialog box

                Case "OUTUPT" 'Cargo Amendment Permit items
                    'for OUTUPT
                    objUpdateDeclaration = New OutwardUpdatePermit()
                    With PrintDialog1
                        .AllowSomePages = True

                        'show the print dialog on screen
                        If .ShowDialog() = DialogResult.OK Then
                            For Each objRow In dgvCCPList.SelectedRows
                                objUpdateCrystalReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                objUpdateDeclaration.LoadRecord(objRow.Cells.Item(0).Value.ToString, mstrCRNumber, mstrUserID, "OUTUPT")
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                                    objUpdateDeclaration.Outward.Header, objUpdateDeclaration.Outward.HeaderRemarks, _
                                                    objUpdateDeclaration.Outward.HeaderCustomsProcedureCodes, objUpdateDeclaration.Outward.Certificate, _
                                                    objUpdateDeclaration.Outward.Cargo, _
                                                    objUpdateDeclaration.Outward.CargoTransportEquipments, _
                                                    objUpdateDeclaration.Outward.Transports, objUpdateDeclaration.Outward.Parties, objUpdateDeclaration.Outward.Licences, _
                                                    objUpdateDeclaration.Outward.SupportingDocRefs, New Invoices, objUpdateDeclaration.Outward.Items, objUpdateDeclaration.Outward.Summary, _
                                                    objUpdateDeclaration.Permit, objUpdateDeclaration.UpdateOutward.Amendment)

                                objUpdateCrystalReport.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                                'set print options
                                objUpdateCrystalReport.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, PaperSize)
                                objUpdateCrystalReport.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, PaperSource)
                                objUpdateCrystalReport.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                objUpdateCrystalReport.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                objUpdateCrystalReport.Close()
                                objUpdateCrystalReport.Dispose()
                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                            Next
                            MessageBox.Show("Printing done.", "Print OUTUPT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If 'this immediately prints the reports to printer
                    End With 'print dialog box

                Case "Received CCPs"
                    objCargoHistoryPermit = New OutwardPermit()
                    objUpdateHistoryPermit = New OutwardUpdatePermit()
                    strMessageType = ""

                    With PrintDialog1
                        .AllowSomePages = True

                        'show the print dialog on screen
                        If .ShowDialog() = DialogResult.OK Then
                            For Each objRowHistory In dgvCCPList.SelectedRows
                                ' Rows whose Message_Type is neither OUTPMT nor OUTUPT match no
                                ' Case and are skipped without printing or marking.
                                strMessageType = objRowHistory.Cells.Item("Message_Type").Value.ToString
                                Select Case strMessageType
                                    Case "OUTPMT"
                                        'Cargo Clearance Permit
                                        objHistoryCrystalReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                        objCargoHistoryPermit.LoadRecord(objRowHistory.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "OUTPMT")
                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport( _
                                                            objCargoHistoryPermit.Outward.Header, objCargoHistoryPermit.Outward.HeaderRemarks, _
                                                            objCargoHistoryPermit.Outward.HeaderCustomsProcedureCodes, objCargoHistoryPermit.Outward.Certificate, _
                                                            objCargoHistoryPermit.Outward.Cargo, _
                                                            objCargoHistoryPermit.Outward.CargoTransportEquipments, _
                                                            objCargoHistoryPermit.Outward.Transports, objCargoHistoryPermit.Outward.Parties, objCargoHistoryPermit.Outward.Licences, _
                                                            objCargoHistoryPermit.Outward.SupportingDocRefs, New Invoices, objCargoHistoryPermit.Outward.Items, objCargoHistoryPermit.Outward.Summary, _
                                                            objCargoHistoryPermit.Permit)


                                        objHistoryCrystalReport.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                                        'set print options
                                        objHistoryCrystalReport.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, PaperSize)
                                        objHistoryCrystalReport.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, PaperSource)
                                        objHistoryCrystalReport.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        objHistoryCrystalReport.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        objHistoryCrystalReport.Close()
                                        objHistoryCrystalReport.Dispose()
                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                    Case "OUTUPT"
                                        'Cargo Amendment Permit
                                        objHistoryCrystalReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                        objUpdateHistoryPermit.LoadRecord(objRowHistory.Cells(0).Value.ToString, _
                                                                          mstrCRNumber, mstrUserID, "OUTUPT")
                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport( _
                                                            objUpdateHistoryPermit.Outward.Header, objUpdateHistoryPermit.Outward.HeaderRemarks, _
                                                            objUpdateHistoryPermit.Outward.HeaderCustomsProcedureCodes, objUpdateHistoryPermit.Outward.Certificate, _
                                                            objUpdateHistoryPermit.Outward.Cargo, _
                                                            objUpdateHistoryPermit.Outward.CargoTransportEquipments, _
                                                            objUpdateHistoryPermit.Outward.Transports, objUpdateHistoryPermit.Outward.Parties, objUpdateHistoryPermit.Outward.Licences, _
                                                            objUpdateHistoryPermit.Outward.SupportingDocRefs, New Invoices, objUpdateHistoryPermit.Outward.Items, objUpdateHistoryPermit.Outward.Summary, _
                                                            objUpdateHistoryPermit.Permit, objUpdateHistoryPermit.UpdateOutward.Amendment)

                                        objHistoryCrystalReport.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                                        'set print options
                                        objHistoryCrystalReport.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, PaperSize)
                                        objHistoryCrystalReport.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, PaperSource)
                                        objHistoryCrystalReport.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        objHistoryCrystalReport.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        objHistoryCrystalReport.Close()
                                        objHistoryCrystalReport.Dispose()
                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                End Select
                            Next
                            MessageBox.Show("Printing done.", "Print OUTPMT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With
            End Select

        Catch ex As Exception
            ' Any failure stops the remaining rows. The error always goes to the error database,
            ' and to the local exception log only for administrators.
            MessageBox.Show("TradEConnect Error at OUT_CCP Print: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs whether printing succeeded or not.
            Me.FlushMemory()
        End Try
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dtpFrom As CalnoRixNullableDateTimePicker

        dtpFrom = DirectCast(sender, CalnoRixNullableDateTimePicker)

        ' Leaving a date picker switches the tree to the Received CCPs node.
        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")

        Try
            If Not dtpFrom.Value Is Nothing Then
                mdteDateFrom = dtpFrom.Value
            Else
                ' A cleared picker stores CalnoRixConstant.MinDate rather than leaving the previous
                ' date in place.
                mdteDateFrom = CalnoRixConstant.MinDate()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim dtpFrom As CalnoRixNullableDateTimePicker

        dtpFrom = DirectCast(sender, CalnoRixNullableDateTimePicker)

        Try
            ' Keeps the To picker from going earlier than the From date.
            If Not dtpFrom.Value Is Nothing Then
                dtpDateTo.MinDate = CDate(dtpDateFrom.Value)
                mdteDateFrom = dtpFrom.Value
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRixConstant.MinDate()
            End If
            ' The list is reloaded only once mbolLoaded is set, so setting picker values earlier
            ' does not trigger a reload. Both the short message code and the full node text map to
            ' the same node.
            If mbolLoaded Then
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "OUTPMT", "OUTPMT - Outward Permit"
                        tviewCCP_Select("OUTPMT - Outward Permit")
                    Case "OUTUPT", "OUTUPT - Outward Update Permit"
                        tviewCCP_Select("OUTUPT - Outward Update Permit")
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, _
                             ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dtpTo As CalnoRixNullableDateTimePicker

        dtpTo = DirectCast(sender, CalnoRixNullableDateTimePicker)

        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")

        Try
            If Not dtpTo.Value Is Nothing Then
                mdteDateTo = dtpTo.Value
            Else
                ' A cleared To picker also stores CalnoRixConstant.MinDate.
                mdteDateTo = CalnoRixConstant.MinDate()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim dtpTo As CalnoRixNullableDateTimePicker

        dtpTo = DirectCast(sender, CalnoRixNullableDateTimePicker)

        Try
            ' Keeps the From picker from going past the To date, mirroring the From handler.
            If Not dtpTo.Value Is Nothing Then
                dtpDateFrom.MaxDate = CDate(dtpDateTo.Value)
                mdteDateTo = dtpTo.Value
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate()
            End If

            If mbolLoaded Then
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "OUTPMT", "OUTPMT - Outward Permit"
                        tviewCCP_Select("OUTPMT - Outward Permit")
                    Case "OUTUPT", "OUTUPT - Outward Update Permit"
                        tviewCCP_Select("OUTUPT - Outward Update Permit")
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgvCCPList_CellMouseClick(ByVal sender As System.Object, _
                                            ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.CellMouseClick
        Dim MyLocation As Point
        ' Clicks on the header row or row-header column have index -1 and open no menu.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' With exactly one row selected, a right-click moves the selection to the clicked row
            ' so the menu acts on it. A multi-row selection is kept as it is.
            If dgvCCPList.SelectedRows.Count = 1 Then
                'Select current row of this particular cell
                dgvCCPList.CurrentCell = dgvCCPList(e.ColumnIndex, e.RowIndex)
                dgvCCPList.CurrentCell.Selected = True
            End If

            'Show ContextMenuStrip
            MyLocation = dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            ' The mouse coordinates are relative to the clicked cell, so they are added to the
            ' cell's top-left corner to place the menu under the pointer.
            MyLocation.X = MyLocation.X + e.X
            MyLocation.Y = MyLocation.Y + e.Y
            ContextMenustrip1.Show(dgvCCPList, MyLocation)
        End If
    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        ' Print preview reuses the grid's double-click handler.
        dgvCCPList_DoubleClick(PrintPreviewToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub MnuPrint_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles MnuPrint.Click
        PrintToolStripMenuItem_Click(PrintToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    'Close button click
    Private Sub mnuClose_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    '----------------------------------------------------------------
    ' Purpose: search button: Find
    '
    '----------------------------------------------------------------

    Private Sub btnSearch_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim intRowCounter As Integer = 0
        Dim intColCounter As Integer = 0
        Dim IsFoundTextBox As Boolean = False
        Dim intOldRowIndex As Integer = -1

        ' The match count is rebuilt on every search.
        mTotRowCount = 0

        Try
            If Len(tspFind.Text.ToString) > 0 Then

                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    ' Clears 2000 slots, so FoundIndex must hold at least that many entries or
                    ' this call throws and the error is shown and logged.
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                'Check if there is an existing last '
                'Do the loop to check from the previous index location
                If strOldValue.CompareTo(tspFind.Text) = 1 Or _
                            strOldValue.CompareTo(tspFind.Text) < 0 Or _
                            strOldValue.CompareTo(tspFind.Text) = 0 Then

                    'reload all data
                    Call All_Load_List_Choices()

                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                While (intRowCounter < dgvCCPList.Rows.Count)
                    ' Every row is reset to white before being scanned, so highlights from a
                    ' previous search do not carry over.
                    dgvCCPList.Rows(intRowCounter).DefaultCellStyle.BackColor = System.Drawing.Color.White
                    'check a row of index columns
                    intColCounter = 0
                    While (intColCounter < dgvCCPList.Rows(intRowCounter).Cells.Count)
                        'there is at least one char in the data cell
                        Dim dgvCell As DataGridViewCell = dgvCCPList.Rows(intRowCounter).Cells(intColCounter)

                        If dgvCell.Value IsNot DBNull.Value Or 0 Then
                            'check if find value is null and skip this cell
                            If dgvCell.Value IsNot Nothing Then
                                'Check if text value matchs with the grid value
                                If CBool(dgvCell.Value.ToString.Contains(tspFind.Text)) Then
                                    dgvCell.Style.BackColor = System.Drawing.Color.BurlyWood
                                    IsFoundTextBox = True

                                    'Make the row selected for the cells with the find text
                                    dgvCCPList.CurrentCell = dgvCCPList.Rows(intRowCounter).Cells(intColCounter)
                                    dgvCCPList.CurrentCell.Selected = True

                                    'increment when the rowindex is changed
                                    If intOldRowIndex <> intRowCounter Then
                                        ' The slot index is incremented before it is stored, so
                                        ' matches fill FoundIndex from slot 1 onward. A row with
                                        ' several matching cells is counted once because its
                                        ' number is compared with the last matched row.
                                        rowIndex = rowIndex + 1
                                        FoundIndex(rowIndex) = intRowCounter 'RowNo
                                        mTotRowCount = mTotRowCount + 1
                                    End If

                                    intOldRowIndex = intRowCounter

                                End If
                            End If
                        End If
                        intColCounter += 1
                    End While

                    intRowCounter += 1
                End While

                ' When nothing matched, the counters and remembered text are reset so Find Next
                ' has nothing to step through.
                If Not IsFoundTextBox Then
                    mTotRowCount = 0
                    IntCounter = 0
                    strOldValue = ""
                    System.Windows.Forms.MessageBox.Show("Search text not found!", "Search")
                End If
            Else 'No text value entered
                mTotRowCount = 0
                IntCounter = 0
                strOldValue = ""
                System.Windows.Forms.MessageBox.Show("Search text not found!", "Search")

                ' An empty search reloads the full list after the message.
                Call All_Load_List_Choices()
            End If

            lblTotalCount.Text = "There were " + CStr(mTotRowCount) + " record(s) found."
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OUT_CCP Search: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    '----------------------------------------------------------------
    ' Purpose: search button: Find Next
    '
    '----------------------------------------------------------------

    Private Sub btnFindNext_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            ' Walks the stored match rows one per click by moving the binding source, which moves
            ' the bound grid's current row.
            IntCounter += 1
            Dim rowIndexSelect As Integer = FoundIndex(IntCounter)

            mbsCCP.Position = rowIndexSelect

            mTotRowCount = mTotRowCount - 1

            ' Wraps around once the remaining count reaches zero. With three matches, rowIndex is
            ' 3 and slots 1 to 3 are filled. After three clicks the counter returns to 0 and the
            ' count becomes 3, so the next cycle visits slots 1 to 3 again.
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sets slots 0 to 1999 of FoundIndex to zero.
    ''' </summary>
    Public Function InitializeArray() As Integer
        Dim intStep As Integer = 0

        For intStep = 0 To 1999
            FoundIndex(intStep) = 0
        Next

        Return FoundIndex(intStep)
    End Function

#End Region

End Class
