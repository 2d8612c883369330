' Runs an explorer form for in-payment permits: a grid (dgvInPaymentList) bound through
' mbsInPayments lists the records of the folder picked in tviewInPayment, filtered by the From and
' To date pickers, and its menus preview, delete, search, sort and lay out those rows. The date
' pickers store their values in mdteDateFrom and mdteDateTo and, once mbolListLoaded is set,
' reload the Received folder through tviewInPayment_Select; deleting reloads the folder held in
' mstrCurrentNode. Search fills mSearchFoundIndex and mSearchFoundRowCount, which Find Next then
' walks, so a search must run before Find Next has rows to visit. Column order, names, widths and
' visibility are written to user settings on close and by SaveViewColumns, in the comma format
' that LoadLastSavedColumns parses. Handlers show errors in a message box, log them to
' ErrorDatabase and, for administrators, to the event log, and most finish by calling FlushMemory.
Imports System.IO
Imports System.ComponentModel
Imports System.Collections.Specialized
Imports TradEConnectShared
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports TradEConnectDC
Imports TradEConnectUC
Imports QuareVel.UC
Imports CalnoRix.Reports
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CreateXML
Imports System.Threading
Imports System.Runtime.InteropServices
Imports QuareVel
Imports System.Configuration

Partial Public Class frmInPaymentPermitExplorer
    Inherits System.Windows.Forms.Form

#Region "Functions"

    ''' <summary>
    ''' Builds a 12-character job number from today's date as yyyyMMdd plus a four-digit daily
    ''' sequence, then saves the used sequence back to the sequence record. The sequence restarts at
    ''' PermitStartSequence on the first call of a day and otherwise continues from the last saved
    ''' value, and it may not pass PermitEndSequence. For example, on 25 March 2009 with a saved
    ''' sequence of 6 for that date, the result is "20090325" &amp; "0007" = "200903250007", and 7
    ''' is saved.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        '*******************************************************************************************
        '   Purpose     : To Create New Job Number
        '   Parameters  : 
        '   Output      :   Job Number : String
        '   Date        : 03/25/2009
        '   Revision    :
        '*******************************************************************************************
        Dim _objSeqNumber As TradEConnectUC.SequenceNumber
        Dim _intSeqNumber As Integer
        Dim _strPermitDate As String
        Dim _strSeqNumber As String
        Dim _strReturnJobNumber As String
        Dim _objMyException As CalnoRixException

        _strReturnJobNumber = ""
        _intSeqNumber = 0
        _strSeqNumber = ""
        _strPermitDate = ""
        Try
            If Not mobjAccount Is Nothing Then
                ' An account with a blank MailboxTypeForSequence has no sequence range to draw
                ' from, so no number is issued and the caller receives the exception.
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    _objMyException = New CalnoRixException("No sequence number range assigned to this account.  " & _
                        "Please check Account Configuration.")
                    Throw _objMyException
                End If
            End If
            ' The record is keyed by the CR number shown in the status bar and the account's
            ' sequence mailbox type; LoadRecord must run before the date and sequence fields below
            ' are read.
            _objSeqNumber = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)
            _objSeqNumber.LoadRecord()

            'Check Date, if Date is current then Increment Sequence Number
            ' else, Get First sequence number
            If _objSeqNumber.PermitSequenceDate = Date.Now.Date Then
                _intSeqNumber = _objSeqNumber.PermitSequence + 1
            Else
                ' Setting the date here only changes the loaded object; it reaches storage through
                ' the Update call at the end, and only if the number also passes the length check.
                _objSeqNumber.PermitSequenceDate = Date.Now.Date
                _intSeqNumber = _objSeqNumber.PermitStartSequence
            End If

            ' The daily range is inclusive: with a start of 1 and an end of 9999, the 9999th
            ' number is issued, and the next call that day throws here, leaving the stored
            ' sequence unchanged.
            If _intSeqNumber > _objSeqNumber.PermitEndSequence Then
                _objMyException = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw _objMyException
            End If

            _strPermitDate = StringFormatDateNow()

            '                1     :   0001
            '                10    :   0010
            '               100    :   0100
            '              1000    :   1000
            Select Case Len(_intSeqNumber.ToString)
                Case 1
                    'SeqDate &"-000"& Seq (ex. 20070709-0001)'
                    _strSeqNumber = "000" & _intSeqNumber.ToString
                Case 2
                    'SeqDate &"-00"& Seq (ex. 20070709-0001)'
                    _strSeqNumber = "00" & _intSeqNumber.ToString
                Case 3
                    'SeqDate &"-0"& Seq (ex. 20070709-0001)'
                    _strSeqNumber = "0" & _intSeqNumber.ToString
                Case 4
                    'SeqDate & Seq (ex. 20070709-0001)'
                    _strSeqNumber = _intSeqNumber.ToString
            End Select

            'Concatenate Permit Date and Seq Number'
            _strReturnJobNumber = _strPermitDate & _strSeqNumber

            'Check if Permit Date + Permit Sequence = Permit Number
            If Len(_strReturnJobNumber.Trim) <> 12 Then
                ' A sequence of five or more digits matches no Case above, so _strSeqNumber stays
                ' empty and the result holds only the 8 date characters; this check rejects it
                ' before any sequence is saved.
                _objMyException = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw _objMyException
            End If
            'update profile sequence
            _objSeqNumber.PermitSequence = _intSeqNumber
            ' Saving is the last step, so an exception anywhere above leaves the stored sequence
            ' and date as they were.
            _objSeqNumber.Update()

        Catch ex As Exception
            Throw ex
        Finally
            _objSeqNumber = Nothing
            _intSeqNumber = Nothing
            _strSeqNumber = Nothing
            _strPermitDate = Nothing
            _objMyException = Nothing
        End Try

        ' Reached only when no exception was thrown; the Finally block clears the other locals but
        ' not this one.
        Return _strReturnJobNumber
    End Function

    ''' <summary>
    ''' Returns the current local date as an 8-digit yyyyMMdd string by left-padding month and day
    ''' to two digits; for 5 March 2009 it gives "2009" &amp; "03" &amp; "05" = "20090305".
    ''' CreateNewJobNumber counts on these 8 characters to reach its 12-character total.
    ''' </summary>
    Private Function StringFormatDateNow() As String
        '*******************************************************************************************
        '   Purpose     : To format string concatenating System Month -> Day -> Year
        '   Parameters  : 
        '   Output      :   Formatted Day, month, year : String
        '   Date        : 03/25/2009
        '   Revision    :
        '*******************************************************************************************
        Dim _strDateStringNow As String = ""
        Dim _strMonth As String = ""
        Dim _strDay As String = ""
        Dim _strFormatedMonth As String = ""
        Dim _strFormatedDay As String = ""

        Try

            _strMonth = Date.Now.Month.ToString

            _strDay = Date.Now.Day.ToString

            If Len(_strMonth) = 1 Then
                _strFormatedMonth = "0" & _strMonth
            Else
                _strFormatedMonth = _strMonth
            End If

            If Len(_strDay) = 1 Then
                _strFormatedDay = "0" & _strDay
            Else
                _strFormatedDay = _strDay
            End If

            _strDateStringNow = Date.Now.Year.ToString & _strFormatedMonth & _strFormatedDay

        Catch ex As Exception
            Throw ex
        Finally
            _strMonth = Nothing
            _strDay = Nothing
        End Try

        Return _strDateStringNow

    End Function

#End Region

    ''' <summary>
    ''' Builds the report for the first selected grid row and opens it in a new, maximized report
    ''' viewer. The record is loaded with the "IPTPMT" message type from the value in that row's
    ''' first cell, its sections are passed to WriteNewTradeNetDeclarationReport along with new,
    ''' empty Certificate and Permit objects, and only then is the viewer created on "SUMMARY".
    ''' </summary>
    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        Try
            'Dispose window
            If Not IsNothing(frmRptViewer) Then
                ' An earlier viewer that is still open is disposed first, so this form keeps at
                ' most one preview window open.
                If Not frmRptViewer.IsDisposed Then
                    frmRptViewer.Dispose()
                End If
            End If

            'Check Bindingsource
            If mbsInPayments IsNot Nothing Then

                If mbsInPayments.Current IsNot Nothing Then

                    Dim _objInPermit As New QuareVel.UC.InPayment
                    ' The key comes from SelectedRows(0), not from mbsInPayments.Current; the
                    ' Current check above only makes sure the bound list has a current item.
                    _objInPermit.LoadRecord(dgvInPaymentList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "IPTPMT")
                    'set current In Payment Permit
                    mobjCurrentInPayment = _objInPermit
                    NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInPayment.Header, mobjCurrentInPayment.HeaderRemarks, mobjCurrentInPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, mobjCurrentInPayment.Cargo, mobjCurrentInPayment.CargoTransportEquipments, mobjCurrentInPayment.Transports, mobjCurrentInPayment.Parties, mobjCurrentInPayment.Licences, mobjCurrentInPayment.SupportingDocRefs, mobjCurrentInPayment.Invoices, mobjCurrentInPayment.Items, mobjCurrentInPayment.Summary, New QuareVel.UC.Permit)
                    frmRptViewer = New frmReportViewer("SUMMARY", False)
                    frmRptViewer.WindowState = FormWindowState.Maximized
                    frmRptViewer.Show()

                    _objInPermit = Nothing
                    ' Cleared again after the viewer opens, so once a preview is done no permit
                    ' stays set as current on the form.
                    mobjCurrentInPayment = Nothing
                Else
                    MessageBox.Show("Please select Job Number from the list before previewing.")
                End If
            Else
                MessageBox.Show("Please select Job Number from the list before previewing.")
            End If

        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")
            ' Only administrators also get the event-log entry; every error is written to
            ' ErrorDatabase.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Runs whether the preview succeeded or failed.
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every selected record after a single confirmation, writing one audit-trail entry and
    ''' advancing the progress bar one step per record. Each row's Job_Number and Message_Type are
    ''' read from the displayed, formatted cell values; the number keys LoadRecord, and both go into
    ''' the audit text as type, a dash, then number.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Try

            Dim _strCurrentRow As Integer
            Dim _strPermitNumber As String
            Dim _strMessageType As String
            Dim _intSelectedRowCount As Integer
            Dim _intctr As Integer
            Dim _objReports As Reports
            Dim _objInPmt As QuareVel.UC.InPayment

            ' Counts only selected rows, so a grid with a current cell but no selected row counts
            ' as zero and the handler stops at the prompt.
            _intSelectedRowCount = dgvInPaymentList.Rows.GetRowCount(DataGridViewElementStates.Selected)

            If _intSelectedRowCount = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "Delete In-Payment Permit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                If MessageBox.Show("Do you want to delete Selected Job Number?", "Delete In-Payment Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ' With 3 rows selected the bar runs from 0 to 3, with one PerformStep per deleted
            ' record.
            ToolStripProgressBar1.Maximum = _intSelectedRowCount

            For _intctr = 0 To _intSelectedRowCount - 1

                _strCurrentRow = dgvInPaymentList.Rows.IndexOf(dgvInPaymentList.SelectedRows(_intctr))
                _strPermitNumber = dgvInPaymentList.Rows(_strCurrentRow).Cells("Job_Number").FormattedValue.ToString
                _strMessageType = dgvInPaymentList.Rows(_strCurrentRow).Cells("Message_Type").FormattedValue.ToString
                dgvInPaymentList.SelectedRows(_intctr).Selected = True

                _objInPmt = New QuareVel.UC.InPayment
                ' Each record is deleted by its own call before the next row is read, so when a
                ' row throws, the loop stops there and the remaining selected rows are left
                ' untouched.
                _objInPmt.LoadRecord(_strPermitNumber, mstrCRNumber, mstrUserID)
                _objInPmt.Delete()
                _objInPmt = Nothing

                _objReports = New Reports
                'audit trail
                _objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "IPTPMT", "Deleted IPTPMT References : " & _strMessageType & "-" & _strPermitNumber)
                _objReports = Nothing

                ToolStripProgressBar1.PerformStep()

            Next


            bnInPaymentList.Refresh()
            dgvInPaymentList.Refresh()

            ' The folder shown is read again: the tree may have no node selected.
            tviewInPayment_Select(mstrCurrentNode)

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem_Click : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Placed in Finally so the bar is hidden after an error as well as after a normal run
            ' or an early Exit Sub.
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the two pickers from crossing by making this value the earliest date the To picker
    ''' accepts, stores it in mdteDateFrom and, once the list has loaded, reloads the Received
    ''' folder. With From set to 1 March, the To picker no longer accepts any earlier date.
    ''' </summary>
    Private Sub dtpDateFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim ldtpDateFrom As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        Try

            ' An empty picker is stored as CalnoRixConstant.MinDate, so the date fields are never
            ' Nothing.
            If ldtpDateFrom.Value IsNot Nothing Then
                'For setting to date
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = ldtpDateFrom.Value
            Else
                ' Clearing From lifts the lower limit on To back to the picker's own minimum.
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

            ' mbolListLoaded keeps this reload from running before the list's first load. Whether
            ' the current node is "IPTPMT" or "Received", the Received folder is reloaded; while
            ' any other folder is shown, only the stored date changes.
            If mbolListLoaded Then
                Select Case mstrCurrentNode
                    Case "IPTPMT"
                        tviewInPayment_Select("Received")
                    Case "Received", "IPTPMT"
                        tviewInPayment_Select("Received")
                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs once the From picker has been validated: it selects the tree's first root node, then
    ''' stores the picker value in mdteDateFrom again, using CalnoRixConstant.MinDate when the
    ''' picker is empty.
    ''' </summary>
    Private Sub dtpDateFrom_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim _ldtpDateFrom As CalnoRixNullableDateTimePicker

        _ldtpDateFrom = DirectCast(sender, CalnoRixNullableDateTimePicker)

        'to avoid changing to last node
        tviewInPayment.SelectedNode = tviewInPayment.Nodes.Item(0)

        Try
            If _ldtpDateFrom.Value IsNot Nothing Then
                mdteDateFrom = _ldtpDateFrom.Value
            Else
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Mirror of dtpDateFrom_ValueChanged: makes this value the latest date the From picker
    ''' accepts, stores it in mdteDateTo and reloads the Received folder under the same conditions.
    ''' An empty To picker restores the From picker's maximum and stores CalnoRixConstant.MinDate,
    ''' the same value stored for an empty From date.
    ''' </summary>
    Private Sub dtpDateTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim ldtpDateTo As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        Try

            If ldtpDateTo.Value IsNot Nothing Then
                'For setting from date
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = ldtpDateTo.Value
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate
            End If

            'set the query again with new date
            If mbolListLoaded Then
                Select Case mstrCurrentNode
                    Case "IPTPMT"
                        tviewInPayment_Select("Received")
                    Case "Received", "IPTPMT"
                        tviewInPayment_Select("Received")
                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Like dtpDateFrom_Validated: resets the tree selection to the first root node, then stores
    ''' the To picker value, or CalnoRixConstant.MinDate when it is empty, in mdteDateTo.
    ''' </summary>
    Private Sub dtpDateTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim _ldtpDateTo As CalnoRixNullableDateTimePicker
        _ldtpDateTo = DirectCast(sender, CalnoRixNullableDateTimePicker)
        'to avoid changing to last node
        tviewInPayment.SelectedNode = tviewInPayment.Nodes.Item(0)
        Try
            If _ldtpDateTo.Value IsNot Nothing Then
                mdteDateTo = _ldtpDateTo.Value
            Else
                mdteDateTo = CalnoRixConstant.MinDate
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Marks the rows selected one at a time in index order; an empty grid leaves the loop without
    ''' any iteration.
    ''' </summary>
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim intCtr As Integer

        For intCtr = 0 To dgvInPaymentList.Rows.Count - 1
            dgvInPaymentList.Rows(intCtr).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Highlights every cell whose text contains the search box value and records each matching row
    ''' once, in grid order, for btnFindNext_Click. Matching uses String.Contains, so it is
    ''' case-sensitive and matches any substring: "0007" also matches "200903250007". The list is
    ''' reloaded by All_Load_List_Choices before the scan, and the current cell ends on the last
    ''' match found.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim intCnt As Integer = 0
        Dim boolFound As Boolean = False
        Dim intCurrentRow As Integer = -1

        Try

            mSearchFoundRowCount = 0
            ' ReDim gives Rows.Count + 1 slots (0 to Rows.Count) and slot 0 is never filled:
            ' matches start at slot 1, so n rows can fill slots 1 to n.
            ReDim mSearchFoundIndex(dgvInPaymentList.Rows.Count)

            'Make sure we aren't just searching for the same value
            If Len(tspFind.Text.ToString) > 0 Then

                If mstrSearchOldValue Is Nothing Or Len(mstrSearchOldValue) = 0 Then
                    mstrSearchOldValue = tspFind.Text
                    Array.Clear(mSearchFoundIndex, 0, dgvInPaymentList.Rows.Count)
                End If

                ' The condition accepts an old value that sorts after (1), before or equal to the
                ' new text, so each search with text reloads the list and resets the Find Next
                ' position and the stored matches.
                If mstrSearchOldValue.CompareTo(tspFind.Text) = 1 Or _
                mstrSearchOldValue.CompareTo(tspFind.Text) < 0 Or _
                mstrSearchOldValue.CompareTo(tspFind.Text) = 0 Then
                    All_Load_List_Choices()
                    mSearchRowIndex = 0
                    mIntCounter = 0
                    Array.Clear(mSearchFoundIndex, 0, dgvInPaymentList.Rows.Count)
                End If

                'Search rows
                While intCnt < dgvInPaymentList.Rows.Count
                    Dim oRow As DataGridViewRow = dgvInPaymentList.Rows(intCnt)

                    'Remove formatting
                    oRow.DefaultCellStyle.BackColor = Color.White

                    'Search each cell in each row
                    Dim intColIndex As Integer = 0

                    While intColIndex < oRow.Cells.Count
                        Dim oCell As DataGridViewCell = oRow.Cells(intColIndex)

                        ' Or with Nothing adds False, so this test only checks that the value is
                        ' not DBNull; the next test filters out Nothing.
                        If ((oCell.Value IsNot DBNull.Value) Or Nothing) Then

                            If oCell.Value IsNot Nothing Then

                                If oCell.Value.ToString.Contains(tspFind.Text) Then
                                    oCell.Style.BackColor = Color.BurlyWood
                                    boolFound = True
                                    ' Because CurrentCell moves to each match in turn, it rests on
                                    ' the last matching cell once the scan ends.
                                    dgvInPaymentList.CurrentCell = dgvInPaymentList.Rows(intCnt).Cells(intColIndex)
                                    dgvInPaymentList.CurrentCell.Selected = True

                                    ' intCurrentRow holds the last row that matched, so a row with
                                    ' several matching cells is stored once: matches in rows 2, 5,
                                    ' 5 and 9 fill slots 1 to 3 with 2, 5 and 9 and leave
                                    ' mSearchFoundRowCount at 3.
                                    If intCurrentRow <> intCnt Then
                                        mSearchRowIndex += 1
                                        mSearchFoundIndex(mSearchRowIndex) = intCnt
                                        mSearchFoundRowCount += 1
                                    End If

                                    intCurrentRow = intCnt
                                End If
                            End If
                        End If

                        ' Interlocked.Increment adds one to intColIndex and the Math.Min result is
                        ' discarded, so this line only steps the column loop.
                        System.Math.Min(System.Threading.Interlocked.Increment(intColIndex), intColIndex - 1)
                    End While
                    ' Same pattern, stepping the row loop by one.
                    System.Math.Min(System.Threading.Interlocked.Increment(intCnt), intCnt - 1)
                End While

                ' With no match, the search state is cleared so the next search starts from
                ' scratch.
                If Not boolFound Then
                    mSearchFoundRowCount = 0
                    mIntCounter = 0
                    mstrSearchOldValue = ""
                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                ' Empty search text is reported as not found; the state is reset and the full list
                ' is reloaded.
                mSearchFoundRowCount = 0
                mIntCounter = 0
                mstrSearchOldValue = ""
                MessageBox.Show("Search text not found!", "Search")
                All_Load_List_Choices()
            End If

            ' The total counts distinct rows, not matching cells.
            lblTotalMatch.Text = "There were " & mSearchFoundRowCount & " record(s) found."

        Catch ex As Exception
            ' An error zeroes both counters, so Find Next starts again from slot 1.
            mSearchFoundRowCount = 0
            mIntCounter = 0
            MessageBox.Show("TradEConnect Error at btnSearch_Click : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Moves mbsInPayments to the next stored match. The first click after a search takes
    ''' mIntCounter from 0 to 1 and reads slot 1, which is row 2 in the 2, 5, 9 example;
    ''' mSearchFoundRowCount counts down the matches not yet visited. Any exception, such as reading
    ''' past the stored slots, is ignored, and the position is then not moved.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Dim nRowNo As Integer

        Try
            mIntCounter = mIntCounter + 1
            nRowNo = mSearchFoundIndex(mIntCounter)
            mbsInPayments.Position = nRowNo

            mSearchFoundRowCount = mSearchFoundRowCount - 1

            ' When the remaining count reaches zero, the walk wraps back to slot 1 and the count
            ' becomes mSearchRowIndex, covering slots 1 through mSearchRowIndex. With 3
            ' matches, the count resets to 3.
            If mSearchFoundRowCount = 0 Then
                mIntCounter = 0
                mSearchFoundRowCount = mSearchRowIndex
            End If

        Catch ex As Exception

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Header clicks (index -1) are ignored; a right-click makes the clicked cell current and
    ''' selected, so the context menu acts on that row.
    ''' </summary>
    Private Sub dgvInPaymentList_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInPaymentList.CellMouseClick
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub


        If e.Button = Windows.Forms.MouseButtons.Right Then

            dgvInPaymentList.CurrentCell = dgvInPaymentList.Item(e.ColumnIndex, e.RowIndex)
            dgvInPaymentList.CurrentCell.Selected = True

            ' GetCellDisplayRectangle gives the cell's top-left corner in grid coordinates and
            ' e.X, e.Y are measured from that cell, so their sum is the click point where the menu
            ' opens.
            Dim cloc As System.Drawing.Point = dgvInPaymentList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location

            cloc.X = cloc.X + e.X
            cloc.Y = cloc.Y + e.Y

            'context menu shown
            ContextMenuStrip1.Show(dgvInPaymentList, cloc)


        End If
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reapplies the column layout written by SaveViewColumns or on form close. Each entry reads
    ''' DisplayIndex,Name,Width,Visible,ColumnPosition; for example "03,Job_Number,120,True,0" puts
    ''' column 0 at display position 3, names it Job_Number, sets width 120 and shows it. Parse
    ''' errors and out-of-range column positions are rethrown to the caller.
    ''' </summary>
    Private Sub LoadLastSavedColumns()

        Dim _sColumnProperty As StringCollection
        Dim _strArray() As String
        Dim _inti As Integer
        Dim _straoProcessedValue() As String
        Dim _intiColumn As Integer

        Try
            If My.MySettings.Default.DataGridViewFormColumnName IsNot Nothing Then
                _sColumnProperty = My.MySettings.Default.DataGridViewFormColumnName
                ReDim _strArray(_sColumnProperty.Count - 1)
                _sColumnProperty.CopyTo(_strArray, 0)

                ' Entries are sorted as strings; the two-digit display index at the front makes
                ' this an order by display index ("02" before "10"), so columns are placed from
                ' left to right.
                Array.Sort(_strArray)
                For _inti = 0 To _strArray.Length - 1
                    _straoProcessedValue = (_strArray(_inti)).Split(","c)
                    _intiColumn = System.Int32.Parse(_straoProcessedValue(4))
                    dgvInPaymentList.Columns(_intiColumn).DisplayIndex = System.Int32.Parse(_straoProcessedValue(0))
                    ' The saved name replaces the column name; the delete handler reads cells by
                    ' "Job_Number" and "Message_Type", so those names have to survive a save and
                    ' load.
                    dgvInPaymentList.Columns(_intiColumn).Name = _straoProcessedValue(1).ToString
                    dgvInPaymentList.Columns(_intiColumn).Width = System.Int32.Parse(_straoProcessedValue(2))
                    dgvInPaymentList.Columns(_intiColumn).Visible = System.Boolean.Parse(_straoProcessedValue(3))
                Next
            End If

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Saves the grid's column layout into user settings as the form closes, in the same format as
    ''' SaveViewColumns, with the fifth field holding the column's position in the Columns
    ''' collection. If the settings file is reported corrupt, the user may delete it and reload the
    ''' settings; declining leaves the file as it is. Exceptions other than ConfigurationException
    ''' are not caught here.
    ''' </summary>
    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim _sColumnPropStore As StringCollection
        Dim _objColumn As DataGridViewColumn
        Dim _intIndex As Integer
        Try
            _sColumnPropStore = New StringCollection
            _intIndex = 0
            For Each _objColumn In dgvInPaymentList.Columns
                ' D2 pads the display index to two digits so that the string sort in
                ' LoadLastSavedColumns orders entries by display index.
                _sColumnPropStore.Add(String.Format("{0},{1},{2},{3},{4}", _objColumn.DisplayIndex.ToString("D2"), _objColumn.Name.ToString(), _objColumn.Width, _objColumn.Visible, _intIndex))
                _intIndex = _intIndex + 1
            Next
            My.MySettings.Default.DataGridViewFormColumnName = _sColumnPropStore
            My.MySettings.Default.Save()

        Catch con As ConfigurationException
            Dim filename As String = con.Filename.ToString()
            If MessageBox.Show("IPTDEC/IPTPMT - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. IPTDEC/IPTPMT - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                ' The path comes from the exception, so the file that failed is the one deleted;
                ' Reload then reads the settings again without it.
                File.Delete(filename)
                My.MySettings.Default.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reset returns the persisted user settings to their defaults; the grid keeps its current
    ''' layout, and the next form close saves that layout again over the defaults.
    ''' </summary>
    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            My.MySettings.Default.Reset()

        Catch con As ConfigurationException
            Dim filename As String = con.Filename.ToString()
            If MessageBox.Show("IPTDEC/IPTPMT - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. IPTDEC/IPTPMT - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                File.Delete(filename)
                My.MySettings.Default.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Public counterpart of the save done on close, with the same entry format and the same
    ''' handling of a corrupt settings file. Any change to the entry format must be matched in
    ''' LoadLastSavedColumns.
    ''' </summary>
    Public Sub SaveViewColumns()
        Dim _sColumnPropStore As StringCollection
        Dim _objColumn As DataGridViewColumn
        Dim _intIndex As Integer
        Try

            _sColumnPropStore = New StringCollection
            _intIndex = 0
            For Each _objColumn In dgvInPaymentList.Columns
                _sColumnPropStore.Add(String.Format("{0},{1},{2},{3},{4}", _objColumn.DisplayIndex.ToString("D2"), _objColumn.Name.ToString(), _objColumn.Width, _objColumn.Visible, _intIndex))
                _intIndex = _intIndex + 1
            Next
            'broken to get index;field DisplayIndex,Name,Width,
            ' Visibility; 
            My.MySettings.Default.DataGridViewFormColumnName = _sColumnPropStore
            My.MySettings.Default.Save()

        Catch con As ConfigurationException
            Dim filename As String = con.Filename.ToString()
            If MessageBox.Show("IPTDEC/IPTPMT - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. IPTDEC/IPTPMT - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                File.Delete(filename)
                My.MySettings.Default.Reload()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Forces a full garbage collection and waits for finalizers, then on NT-family Windows calls
    ''' SetProcessWorkingSetSize with -1, -1 to trim the working set of this process and of each
    ''' process with the name checked below. The whole body sits inside Try with an empty Catch, so
    ''' errors here are ignored and do not reach the Finally blocks that call it.
    ''' </summary>
    Public Sub FlushMemory()
        Dim oProcess As Process
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1)
                For Each oProcess In Process.GetProcessesByName("TradeConnect")
                    SetProcessWorkingSetSize(oProcess.Handle, -1, -1)
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A right-click on a column header opens the column menu at the click point; header events
    ''' carry RowIndex -1, which GetCellDisplayRectangle takes as the header row.
    ''' </summary>
    Private Sub dgvInPaymentList_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInPaymentList.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cloc As System.Drawing.Point = dgvInPaymentList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location

            cloc.X = cloc.X + e.X
            cloc.Y = cloc.Y + e.Y

            'show context menu
            CmnuColumns.Show(dgvInPaymentList, cloc)
        End If
    End Sub

    ''' <summary>
    ''' First reconciles the two sort buttons: if Ascending is checked, Descending is cleared; if
    ''' only Descending was checked, the pair flips to Ascending; with neither checked, nothing
    ''' happens. It then sorts the current cell's column ascending and shows the ascending glyph on
    ''' its header.
    ''' </summary>
    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        If tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = False
        ElseIf tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If

        If dgvInPaymentList.CurrentCell Is Nothing Then Exit Sub
        dgvInPaymentList.CurrentCell = dgvInPaymentList.Item(dgvInPaymentList.CurrentCell.ColumnIndex, dgvInPaymentList.CurrentCell.RowIndex)

        Dim oNewColumn As DataGridViewColumn
        Dim oOldColumn As DataGridViewColumn
        Dim direction As System.ComponentModel.ListSortDirection

        'Figure out which column we're sorting by, or the direction
        oNewColumn = dgvInPaymentList.Columns(dgvInPaymentList.CurrentCell.ColumnIndex)

        If Not oNewColumn Is Nothing Then
            oOldColumn = oNewColumn
        Else
            oOldColumn = Nothing
        End If

        If Not oNewColumn Is Nothing Then
            ' oOldColumn was just set to oNewColumn, so this test depends only on the grid's
            ' current SortOrder. A grid already sorted ascending stays ascending.
            If oNewColumn Is oOldColumn AndAlso dgvInPaymentList.SortOrder = SortOrder.Ascending Then
                direction = ListSortDirection.Ascending
            Else
                direction = ListSortDirection.Ascending
                ' Every branch picks Ascending; this one also clears the header glyph, which is
                ' set to Ascending again after the sort below.
                oNewColumn.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None
            End If
        Else
            direction = ListSortDirection.Ascending
        End If

        If oOldColumn IsNot Nothing Then
            dgvInPaymentList.Sort(oOldColumn, direction)
            If direction = ListSortDirection.Ascending Then
                oOldColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            Else
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of tsbSortAsc_Click for descending order: reconciles the two buttons the same way,
    ''' then sorts the current cell's column descending and shows the descending glyph on its
    ''' header.
    ''' </summary>
    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        If tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If

        If dgvInPaymentList.CurrentCell Is Nothing Then Exit Sub
        dgvInPaymentList.CurrentCell = dgvInPaymentList.Item(dgvInPaymentList.CurrentCell.ColumnIndex, dgvInPaymentList.CurrentCell.RowIndex)

        Dim oNewColumn As DataGridViewColumn
        Dim oOldColumn As DataGridViewColumn
        Dim direction As System.ComponentModel.ListSortDirection

        'Figure out which column we're sorting by, or the direction
        oNewColumn = dgvInPaymentList.Columns(dgvInPaymentList.CurrentCell.ColumnIndex)

        If Not oNewColumn Is Nothing Then
            oOldColumn = oNewColumn
        Else
            oOldColumn = Nothing
        End If

        If Not oNewColumn Is Nothing Then
            ' oOldColumn was just set to oNewColumn, so this test depends only on the grid's
            ' current SortOrder. A grid already sorted descending stays descending.
            If oNewColumn Is oOldColumn AndAlso dgvInPaymentList.SortOrder = SortOrder.Descending Then
                direction = ListSortDirection.Descending
            Else
                direction = ListSortDirection.Descending
                ' Every branch picks Descending; this one also clears the header glyph, which is
                ' set to Descending again after the sort below.
                oNewColumn.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None
            End If
        Else
            direction = ListSortDirection.Descending
        End If

        If oOldColumn IsNot Nothing Then
            dgvInPaymentList.Sort(oOldColumn, direction)
            If direction = ListSortDirection.Descending Then
                oOldColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
            Else
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the current report search and the "INPDEC" message type to the column panel before
    ''' Bind_Controls runs, so the panel binds against them, then shows pnlColumns.
    ''' </summary>
    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        PnlDecColumns1.MyReportSearch = mobjReportSearch
        PnlDecColumns1.DisplayMessageType = "INPDEC"
        PnlDecColumns1.Bind_Controls()

        pnlColumns.Visible = True
        pnlColumns.Show()

    End Sub

End Class
