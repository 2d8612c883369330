Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CreateXML.NewTradeNetDeclarationXML
Imports CalnoRix.Utilities
Partial Public Class frmSTATUS_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private FoundIndex(2000) As Integer
    Private rowIndex, IntCounter As Integer
    Private mTotRowCount As Integer

    ''' <summary>
    ''' Prints every selected row with the report chosen by mstrItemMenuSelect, using the printer,
    ''' paper, copies and page range from one print dialog.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            Select Case mstrItemMenuSelect
                Case "STATUSA"
                    Dim frm As New UC.ApprovalMessage
                    Dim rptdoc As ReportDocument

                    With PrintDialog1
                        .AllowSomePages = True
                        If .ShowDialog = DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                rptdoc = New ReportDocument()
                                frm.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID)
                                WriteApprovalMessageReport(frm)
                                rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpApprovalMessage.rpt")
                                ' Paper size and source come from the chosen printer's defaults,
                                ' not from the report file.
                                rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                ' With AllowSomePages, the same From/To page range is applied to
                                ' every row's report.
                                rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                rptdoc.Close()
                                rptdoc.Dispose()
                                ' The mark step runs once per row, after that row's print call. If
                                ' printing throws, control leaves for Catch, so earlier rows stay
                                ' printed and marked and later rows are neither.
                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                            Next
                            MessageBox.Show("Printing done.", "Print Response CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With
                Case "STATUSR"
                    Dim frm As New UC.RejectionMessage
                    Dim rptdoc As ReportDocument

                    With PrintDialog1
                        .AllowSomePages = True
                        If .ShowDialog = DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                rptdoc = New ReportDocument()
                                frm.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID)
                                WriteRejectionMessageReport(frm)
                                rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpRejectionMessage.rpt")
                                rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                rptdoc.Close()
                                rptdoc.Dispose()
                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                            Next
                            MessageBox.Show("Printing done.", "Print Response CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With
                Case "ERRORM"
                    Dim frm As New UC.ErrorMessage
                    Dim rptdoc As ReportDocument

                    With PrintDialog1
                        .AllowSomePages = True
                        If .ShowDialog = DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                rptdoc = New ReportDocument()
                                frm.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "ERRORM")
                                WriteErrorMessageReport(frm)
                                rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpErrorMessage.rpt")
                                rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                rptdoc.Close()
                                rptdoc.Dispose()
                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                            Next
                            MessageBox.Show("Printing done.", "Print Response CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With
                Case "FEEMSG"
                    Dim frm As New UC.FeeMessage
                    Dim rptdoc As ReportDocument

                    With PrintDialog1
                        .AllowSomePages = True
                        If .ShowDialog = DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                rptdoc = New ReportDocument()
                                frm.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID)
                                WriteFeeMessageReport(frm)
                                rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpFeeMessage.rpt")
                                rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                rptdoc.Close()
                                rptdoc.Dispose()
                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                            Next
                            MessageBox.Show("Printing done.", "Print Response CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With
                Case "Received CCPs"
                    Dim fraApp As New UC.ApprovalMessage
                    Dim fraFeeMsg As New UC.FeeMessage
                    Dim fraErrorMsg As New UC.ErrorMessage
                    Dim fraRejMsg As New UC.RejectionMessage
                    Dim rptdoc As ReportDocument

                    Dim strDocumentStatus, strMessageType, strRowType As String

                    With PrintDialog1
                        .AllowSomePages = True
                        If .ShowDialog = DialogResult.OK Then
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows
                                ' A Nothing cell value throws here and ends the whole print run in
                                ' Catch.
                                strMessageType = row.Cells("Message_Type").Value.ToString
                                strDocumentStatus = row.Cells("Document_Status").Value.ToString
                                ' The row's report type is kept apart from the form-level
                                ' selection, and a row matching no case is not printed.
                                strRowType = ""
                                If strMessageType = "STATUS" And strDocumentStatus = "Approved" Then
                                    strRowType = "STATUSA"
                                ElseIf strMessageType = "STATUS" And strDocumentStatus = "Rejected" Then
                                    strRowType = "STATUSR"
                                ElseIf strMessageType = "ERRORM" And strDocumentStatus = "ERRORM" Then
                                    strRowType = "ERRORM"
                                ElseIf strMessageType = "FEEMSG" Then
                                    strRowType = "FEEMSG"
                                End If

                                Select Case strRowType
                                    Case "STATUSA"
                                        rptdoc = New ReportDocument()
                                        fraApp.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID)
                                        WriteApprovalMessageReport(fraApp)
                                        rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpApprovalMessage.rpt")
                                        rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        rptdoc.Close()
                                        rptdoc.Dispose()
                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                    Case "STATUSR"
                                        rptdoc = New ReportDocument()
                                        fraRejMsg.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID)
                                        WriteRejectionMessageReport(fraRejMsg)
                                        rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpRejectionMessage.rpt")
                                        rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        rptdoc.Close()
                                        rptdoc.Dispose()
                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                    Case "ERRORM"
                                        rptdoc = New ReportDocument()
                                        fraErrorMsg.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "ERRORM")
                                        WriteErrorMessageReport(fraErrorMsg)
                                        rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpErrorMessage.rpt")
                                        rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        rptdoc.Close()
                                        rptdoc.Dispose()
                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                    Case "FEEMSG"
                                        rptdoc = New ReportDocument()
                                        fraFeeMsg.LoadRecord(row.Cells(0).Value.ToString, mstrCRNumber, mstrUserID)
                                        WriteFeeMessageReport(fraFeeMsg)
                                        rptdoc.Load(CalnoRixRegReader.getDatabaseDirectory & "crpFeeMessage.rpt")
                                        rptdoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        rptdoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        rptdoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        rptdoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        rptdoc.Close()
                                        rptdoc.Dispose()
                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                End Select
                            Next
                            MessageBox.Show("Printing done.", "Print Response CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With
            End Select
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at STATUS_CCP Print: " & ex.Message & ". Error has been logged")
            ' Only users in the local Administrator role get the extra log entry. The database log
            ' below runs for everyone.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs after cancel, success or failure alike.
            FlushMemory()
        End Try
    End Sub

    Private Sub dgvCCPList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.CellMouseClick
        ' Header clicks (index -1) have no cell and are ignored.
        If e.RowIndex = -1 Then Return
        If e.ColumnIndex = -1 Then Return
        If e.Button = MouseButtons.Right Then
            ' With exactly one row selected, a right-click moves the selection to the clicked row
            ' so the menu acts on it. A multi-row selection is kept so the menu acts on all of it.
            If Me.dgvCCPList.SelectedRows.Count = 1 Then
                Me.dgvCCPList.CurrentCell = Me.dgvCCPList(e.ColumnIndex, e.RowIndex)
                Me.dgvCCPList.CurrentCell.Selected = True
            End If
            ' e.X and e.Y are relative to the cell, so the menu opens at the pointer. Example: a
            ' cell at (120, 44) clicked at (10, 5) shows the menu at (130, 49) in grid
            ' coordinates.
            Dim loc As Point = Me.dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            loc.X += e.X
            loc.Y += e.Y
            Me.ContextMenustrip1.Show(Me.dgvCCPList, loc)
        End If
    End Sub

    ''' <summary>
    ''' Preview reuses the double-click handler, passing the preview item as sender.
    ''' </summary>
    Private Sub MnuPrintPreview_Click(sender As Object, e As System.EventArgs) Handles MnuPrintPreview.Click
        dgvCCPList_DoubleClick(PrintPreviewToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub MnuPrint_Click(sender As Object, e As System.EventArgs) Handles MnuPrint.Click
        PrintToolStripMenuItem_Click(PrintToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(sender As Object, e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        Dim blnJustFound As Boolean = False
        mTotRowCount = 0

        Dim intSelectedRow As Integer = -1
        Try
            ' Empty search text reports not found and reloads the list.
            If Len(Me.tspFind.Text.ToString()) > 0 Then
                ' Len of Nothing is 0, so the first search simply stores the text.
                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    ' Array.Clear needs FoundIndex to hold at least 2000 elements. Otherwise it
                    ' throws, and the Catch below shows and logs it.
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                ' String CompareTo yields negative, zero or 1 here, so this test holds on every
                ' search: the list is reloaded and match tracking restarts from an empty
                ' FoundIndex each time.
                If (strOldValue.CompareTo(tspFind.Text) = 1) Or (strOldValue.CompareTo(tspFind.Text) < 0) Or (strOldValue.CompareTo(tspFind.Text) = 0) Then
                    All_Load_List_Choices()
                    rowIndex = 0    'Inialises array to zero
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                While intRow < dgvCCPList.Rows.Count
                    'Reset the row back to white
                    dgvCCPList.Rows(intRow).DefaultCellStyle.BackColor = Color.White
                    While intCol < dgvCCPList.Rows(intRow).Cells.Count
                        Dim dgvCell As DataGridViewCell = dgvCCPList.Rows(intRow).Cells(intCol)
                        ' This skips DBNull cells. Nothing is skipped on the next line, before
                        ' ToString is called.
                        If ((dgvCell.Value IsNot DBNull.Value) Or 0) Then
                            If dgvCell.Value Is Nothing Then GoTo SkipNullValues
                            ' Contains is case-sensitive and ordinal, so "abc" does not match a
                            ' cell holding "ABC".
                            If dgvCell.Value.ToString().Contains(Me.tspFind.Text) Then
                                dgvCell.Style.BackColor = Color.BurlyWood
                                blnJustFound = True
                                ' Each match moves the current cell, so the last matching cell
                                ' ends up current when the loop finishes.
                                dgvCCPList.CurrentCell = dgvCCPList.Rows(intRow).Cells(intCol)
                                dgvCCPList.CurrentCell.Selected = True

                                'Change to row index in order to store row index and whether found already
                                If intSelectedRow <> intRow Then
                                    ' rowIndex is raised before storing, so matches fill slots
                                    ' from 1 upward. A row is stored only when it differs from the
                                    ' last matching row, so several matching cells in one row
                                    ' count once.
                                    rowIndex += 1
                                    FoundIndex(rowIndex) = intRow   'Store all the rows found
                                    mTotRowCount += 1
                                End If
                                intSelectedRow = intRow         'Stores the current row
                            End If
                        End If

SkipNullValues:
                        intCol += 1
                    End While
                    intRow += 1
                    intCol = 0
                End While
                ' With no match, the counters and the stored text are cleared so the next search
                ' starts fresh.
                If blnJustFound <> True Then
                    mTotRowCount = 0
                    IntCounter = 0
                    strOldValue = ""
                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                mTotRowCount = 0
                IntCounter = 0
                strOldValue = ""
                MessageBox.Show("Search text not found!", "Search")
                All_Load_List_Choices()
            End If
            lblTotalCount.Text = "There were " & mTotRowCount & " record(s) found."
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at STATUS_CCP Search: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            Dim mintRowNumber As Integer = 0
            ' Slot 0 is never written by the search, so the walk reads slots 1 to rowIndex.
            ' Example: matches in rows 3 and 7 give FoundIndex 0, 3, 7 and a count of 2; clicks
            ' go to 3, then 7, then wrap to 3, 7, and repeat.
            IntCounter += 1
            mintRowNumber = FoundIndex(IntCounter)

            ' Position indexes the binding source, and moving it also moves the grid's current
            ' row.
            mbsCCP.Position = mintRowNumber

            'Lable counter to chech all records found already
            mTotRowCount -= 1
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If
        Catch ex As Exception
            'No database error messages show
        End Try
    End Sub

    ''' <summary>
    ''' Sets elements 0 through 1999 to zero. The loop exits with mIntCounter at 2000, so the return
    ''' reads element 2000.
    ''' </summary>
    Function InitializeArray() As Integer
        Dim mIntCounter As Integer = 0
        'Making sure the array is empty
        mIntCounter = 0
        Do
            FoundIndex(mIntCounter) = 0
            mIntCounter += 1
        Loop Until mIntCounter > (2000 - 1)
        Return FoundIndex(mIntCounter)
    End Function
End Class
