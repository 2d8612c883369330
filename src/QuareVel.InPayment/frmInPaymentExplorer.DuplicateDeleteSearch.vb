Imports System.IO
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others

Partial Public Class frmInPaymentExplorer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' State for the record being acted on, the signed-in account, and the date range that filters
    ''' the list.
    ''' </summary>
    Dim mobjCurrentInPayment As QuareVel.UC.InPayment
    Dim mobjAccount As TradEConnectUC.Account
    Dim clExc As CalnoRix.Utilities.CalnoRixException
    Dim mbolListLoaded As Boolean
    Dim mstrCRNumber As String
    Dim mstrUserID As String
    Dim mstrCurrentNode As String

    ''' <summary>
    ''' Search state shared by Search and Find Next: matched row indexes, the read position, and the
    ''' match count.
    ''' </summary>
    Private mbolInPaymentClicked As Boolean
    Private mSearchRowIndex As Integer
    Private mSearchFoundRowCount As Integer

    Friend WithEvents tviewInPayment As System.Windows.Forms.TreeView
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateToolStripMenuItem.Click, mnuDuplicate.Click
        Dim objNewInPayment As QuareVel.UC.InPayment
        Dim objCurrentInPayment As QuareVel.UC.InPayment
        Dim strJobNumber As String = ""
        Dim strOriJobNumber As String = ""
        Dim i As Integer
        Try
            If Not mbsInPayments.Current Is Nothing Then
                objCurrentInPayment = New QuareVel.UC.InPayment()
                ' The job number is taken from the first cell of the first selected row.
                objCurrentInPayment.LoadRecord(Me.dgvInPaymentList.SelectedRows(0).Cells(0).Value, mstrCRNumber, mstrUserID, "IPTDEC")
                mobjCurrentInPayment = objCurrentInPayment
                strOriJobNumber = mobjCurrentInPayment.Header.JobNumber

                If mobjAccount Is Nothing Then
                    mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                    mobjAccount.LoadRecord()
                End If

                ' Checked before any sequence number is taken, so an account without a sequence
                ' range stops here and the stored sequence is left unchanged.
                If Not mobjAccount Is Nothing AndAlso Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw clExc
                End If

                strJobNumber = CreateNewJobNumber()
                objNewInPayment = mobjCurrentInPayment.DuplicateRecord(strJobNumber, mstrCRNumber, mstrUserID)
                ' The copy keeps the source job number as its message reference, which links it
                ' back to the declaration it came from.
                objNewInPayment.Header.MessageReference = strOriJobNumber

                ' Size type codes are blanked on every container of the copy, so they must be
                ' entered again in the declaration form.
                If objNewInPayment.CargoTransportEquipments.Count <> 0 Then
                    For i = 0 To objNewInPayment.CargoTransportEquipments.Count - 1
                        objNewInPayment.CargoTransportEquipments.Item(i).SizeTypeCode = String.Empty
                    Next
                End If

                Dim objForm As New frmInPaymentDeclaration(objNewInPayment)
                objForm.RecordType = "New"
                objForm.CRNumber = tsStatusCRNumber.Text
                objForm.UserID = tsStatusUserID.Text
                objForm.MailboxID = tsStatusMailboxID.Text
                objForm.Bind_Controls()
                objForm.ShowDialog()

                ' Both audit entries are written once the dialog closes, whatever its result.
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "IPTDEC", "Selected IPTDEC References : " & strOriJobNumber)
                objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "IPTDEC", "Duplicate IPTDEC Declaration : " & strJobNumber)
                objReports = Nothing

                objCurrentInPayment = Nothing
                mobjCurrentInPayment = Nothing
                ' Clearing the account makes the next duplicate reload it from the user ID in the
                ' status bar.
                mobjAccount = Nothing
                objNewInPayment = Nothing
                objForm.Dispose()
            End If

            ' Reloads the grid for the current tree node so the new declaration appears.
            tviewInPayment_Select(mstrCurrentNode)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    Private Function CreateNewJobNumber() As String
        Dim strJobNumber As String = ""
        Dim i As Integer = 0
        Dim strSequence As String = ""
        Dim strDate As String = ""
        Dim clExc As CalnoRixException
        Dim objSeqNumber As TradEConnectUC.SequenceNumber
        Try
            If Not mobjAccount Is Nothing AndAlso Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw clExc
            End If

            ' This is keyed by the CR number in the status bar and the account's sequence mailbox
            ' type. The account must already be loaded, because a Nothing account gets past the
            ' check above and fails here.
            objSeqNumber = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)


            objSeqNumber.LoadRecord()

            ' The sequence restarts at PermitStartSequence on the first job number of a new day.
            ' On the same day it continues from the last stored value. For example, a stored 41
            ' yields 42.
            If (objSeqNumber.PermitSequenceDate = Date.Now.Date) Then
                i = objSeqNumber.PermitSequence + 1
            Else
                objSeqNumber.PermitSequenceDate = Date.Now.Date
                i = objSeqNumber.PermitStartSequence
            End If

            If i > objSeqNumber.PermitEndSequence Then
                clExc = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw clExc
            End If

            strDate = StringFormatDateNow()
            ' Only sequences of one to four digits are padded here. From 10000 up, strSequence
            ' stays empty, the number is only 8 characters long, and the length check below
            ' throws.
            Select Case Len(i.ToString())
                Case 1
                    strSequence = "000" & i.ToString()
                Case 2
                    strSequence = "00" & i.ToString()
                Case 3
                    strSequence = "0" & i.ToString()
                Case 4
                    strSequence = i.ToString()

            End Select

            ' The job number is the 8-character date followed by the 4-digit sequence, 12
            ' characters in all. For example, sequence 42 becomes "0042", so the number is the
            ' date followed by "0042".
            strJobNumber = strDate & strSequence

            If Len(strJobNumber.Trim) <> 12 Then
                clExc = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw clExc
            End If

            ' The new sequence is written back only after the length check passes, so a rejected
            ' job number does not use up a sequence value.
            objSeqNumber.PermitSequence = i
            objSeqNumber.Update()

        Catch ex As Exception
            Throw ex
        Finally
            objSeqNumber = Nothing
            i = Nothing
            strSequence = Nothing
            strDate = Nothing
            clExc = Nothing
        End Try
        Return strJobNumber
    End Function

    ''' <summary>
    ''' Returns the current date as yyyyMMdd with month and day zero-padded. For example, month 3
    ''' and day 9 give "0309" after the year.
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim strReturn As String = ""
        Dim strDay As String = ""
        Dim strMonth As String = ""
        Dim strNewDay As String = ""
        Dim strNewMonth As String = ""
        Try
            strMonth = DateTime.Now.Month.ToString()
            strDay = DateTime.Now.Day.ToString()
            If Len(strMonth) = 1 Then
                strNewMonth = "0" & strMonth
            Else
                strNewMonth = strMonth
            End If
            If Len(strDay) = 1 Then
                strNewDay = "0" & strDay
            Else
                strNewDay = strDay
            End If

            strReturn = DateTime.Now.Year.ToString() + strNewMonth + strNewDay
        Catch ex As Exception
            Throw ex
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try
        Return strReturn
    End Function

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        Try
            If Not IsNothing(frmRptViewer) Then
                If Not frmRptViewer.IsDisposed Then
                    frmRptViewer.Dispose()
                End If
            End If
            If Not mbsInPayments Is Nothing Then
                If Not mbsInPayments.Current Is Nothing Then
                    Dim objInPayment As New QuareVel.UC.InPayment()
                    objInPayment.LoadRecord(Me.dgvInPaymentList.SelectedRows(0).Cells("Job_Number").Value, mstrCRNumber, mstrUserID, "IPTDEC")
                    mobjCurrentInPayment = objInPayment
                    ' The report is built from the loaded declaration, with empty certificate and
                    ' permit objects.
                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInPayment.Header, mobjCurrentInPayment.HeaderRemarks, mobjCurrentInPayment.HeaderCustomsProcedureCodes, New QuareVel.UC.Certificate, mobjCurrentInPayment.Cargo, mobjCurrentInPayment.CargoTransportEquipments, mobjCurrentInPayment.Transports, mobjCurrentInPayment.Parties, mobjCurrentInPayment.Licences, mobjCurrentInPayment.SupportingDocRefs, mobjCurrentInPayment.Invoices, mobjCurrentInPayment.Items, mobjCurrentInPayment.Summary, New QuareVel.UC.Permit)
                    frmRptViewer = New CalnoRix.Windows.Control.Base.frmReportViewer("SUMMARY", False)
                    frmRptViewer.WindowState = FormWindowState.Maximized
                    frmRptViewer.Show()

                    objInPayment = Nothing
                    mobjCurrentInPayment = Nothing
                Else
                    MessageBox.Show("Please select Job Number from the list before previewing.")
                End If

            Else
                MessageBox.Show("Please select Job Number from the list before previewing.")
            End If
        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Try
            Dim intIndex As Integer
            Dim strJobNumber As String, strMsgType As String
            Dim intTotalSelectedRecord As Integer
            Dim allowdelete As Boolean

            intTotalSelectedRecord = Me.dgvInPaymentList.Rows.GetRowCount(DataGridViewElementStates.Selected)

            If intTotalSelectedRecord = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "Delete In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Try
            End If

            If MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete In-Payment", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Try
            End If


            ' The progress bar advances one step per selected row and is hidden again in Finally,
            ' even on error.
            Me.ToolStripProgressBar1.Visible = True
            Me.ToolStripProgressBar1.Step = 1
            Me.ToolStripProgressBar1.Value = 0
            Me.ToolStripProgressBar1.Maximum = intTotalSelectedRecord

            ' The loop count is fixed at the number of rows selected at the start. Each row is
            ' looked up by its position in SelectedRows.
            For intIndex = 0 To intTotalSelectedRecord - 1
                Dim intRow As Integer
                intRow = Me.dgvInPaymentList.Rows.IndexOf(Me.dgvInPaymentList.SelectedRows(intIndex))
                allowdelete = False

                With Me.dgvInPaymentList
                    strJobNumber = .Rows(intRow).Cells("Job_Number").FormattedValue.ToString()
                    strMsgType = .Rows(intRow).Cells("Message_Type").FormattedValue.ToString()

                    .SelectedRows(intIndex).Selected = True

                    Dim objInPayment As New QuareVel.UC.InPayment

                    objInPayment.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "IPTDEC")

                    Dim objTradeNetMsg As New QuareVel.UC.TradeNetMessage(strJobNumber, mstrCRNumber, mstrUserID, "STATUS", True)

                    objTradeNetMsg.LoadRecord()
                    ' Deletion is allowed when the STATUS message has document status "R" or "A".
                    ' Otherwise it is allowed when the ERRORM message has message status "R".
                    If objTradeNetMsg.DocumentStatus = "R" Or objTradeNetMsg.DocumentStatus = "A" Then
                        allowdelete = True
                    Else
                        objTradeNetMsg = New QuareVel.UC.TradeNetMessage(strJobNumber, mstrCRNumber, mstrUserID, "ERRORM", True)
                        objTradeNetMsg.LoadRecord()
                        If objTradeNetMsg.MessageStatus = "R" Then
                            allowdelete = True
                        End If
                    End If
                    ' Deletion is refused only when the in-payment's own message status is "S" and
                    ' neither rule above allowed it. In every other case the record is deleted and
                    ' audited.
                    If objInPayment.TradeNetMessage.MessageStatus = "S" And allowdelete = False Then
                        MessageBox.Show("Delete not permitted. Selected JobNumber " & strJobNumber & " is pending for Approval.", "Delete In-Payment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        objInPayment.Delete()
                        Dim objReports As New CalnoRix.Reports.Reports
                        objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "IPTDEC", "Deleted IPTDEC References : " & strMsgType & "-" & strJobNumber)
                        objReports = Nothing

                    End If

                    objInPayment = Nothing

                    ToolStripProgressBar1.PerformStep()

                End With
            Next

            Me.bnInPaymentList.Refresh()
            Me.dgvInPaymentList.Refresh()

            ' Deleted rows stay in the grid until the timer tick reloads the list from the
            ' selected tree node.
            mbolInPaymentClicked = True
            Timer1.Enabled = True

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dtp As CalnoRixNullableDateTimePicker
        dtp = CType(sender, CalnoRixNullableDateTimePicker)
        ' Moving the tree back to its first node means the next reload uses the root node's list.
        tviewInPayment.SelectedNode = tviewInPayment.Nodes.Item(0)
        Try
            If Not dtp.Value Is Nothing Then
                mdteDateFrom = CDate(dtp.Value)
            Else
                ' An empty picker is stored as CalnoRixConstant.MinDate, not as a null.
                mdteDateFrom = CType(CalnoRixConstant.MinDate, Date)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dtp As CalnoRixNullableDateTimePicker
        dtp = CType(sender, CalnoRixNullableDateTimePicker)
        tviewInPayment.SelectedNode = tviewInPayment.Nodes.Item(0)
        Try
            If Not dtp.Value Is Nothing Then
                mdteDateTo = CDate(dtp.Value)
            Else
                mdteDateTo = CType(CalnoRixConstant.MinDate, Date)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim dtp As CalnoRixNullableDateTimePicker
        dtp = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            ' Keeps the To picker from going below From. The To handler applies the matching limit
            ' to From.
            If Not dtp.Value Is Nothing Then
                dtpDateTo.MinDate = CDate(dtpDateFrom.Value)
                mdteDateFrom = CDate(dtp.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CType(CalnoRixConstant.MinDate, Date)
            End If


            ' The grid reloads only after the list has loaded once, so value changes made while
            ' the form is set up do not trigger a reload.
            If mbolListLoaded Then
                ' Only the first matching Case runs. "IPTDEC" is caught by the first Case, so the
                ' later Cases are reached only by their other names.
                Select Case mstrCurrentNode
                    Case "IPTDEC"
                        tviewInPayment_Select("IPTDEC")
                    Case "IPTDEC", "Partly Completed"
                        tviewInPayment_Select("Partly Completed")
                    Case "IPTDEC", "Completed"
                        tviewInPayment_Select("Completed")
                    Case "IPTDEC", "Sent"
                        tviewInPayment_Select("Sent")
                End Select
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim dtp As CalnoRixNullableDateTimePicker
        dtp = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            If Not dtp.Value Is Nothing Then
                dtpDateFrom.MaxDate = CDate(dtpDateTo.Value)
                mdteDateTo = CDate(dtp.Value)
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CType(CalnoRixConstant.MinDate, Date)
            End If
            If mbolListLoaded Then
                Select Case mstrCurrentNode
                    Case "IPTDEC"
                        tviewInPayment_Select("IPTDEC")
                    Case "IPTDEC", "Partly Completed"
                        tviewInPayment_Select("Partly Completed")
                    Case "IPTDEC", "Completed"
                        tviewInPayment_Select("Completed")
                    Case "IPTDEC", "Sent"
                        tviewInPayment_Select("Sent")
                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tviewInPayment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tviewInPayment.Click
        mbolInPaymentClicked = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Acts as a one-shot: the reload happens at most once per enabling, and the timer always
    ''' switches itself off.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mbolInPaymentClicked Then
            mbolInPaymentClicked = False
            If Not tviewInPayment.SelectedNode Is Nothing Then
                tviewInPayment_Select(tviewInPayment.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        dgvInPaymentList.SelectAll()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim intIndex As Integer = 0
        Dim blnFind As Boolean = False
        Dim intPrevRowIndex As Integer = -1
        Try

            mSearchFoundRowCount = 0
            ' Sized one past the row count because matches are stored from index 1 upward.
            ' mSearchRowIndex is incremented before each store.
            ReDim mSearchFoundIndex(Me.dgvInPaymentList.Rows.Count)

            If Len(Me.tspFind.Text.ToString) > 0 Then
                If mstrSearchOldValue Is Nothing Or Len(mstrSearchOldValue) = 0 Then
                    mstrSearchOldValue = Me.tspFind.Text
                    Array.Clear(mSearchFoundIndex, 0, Me.dgvInPaymentList.Rows.Count)
                End If
                ' Together these comparisons cover every result CompareTo can return, so every
                ' non-empty search reloads the list and resets the match counters.
                If mstrSearchOldValue.CompareTo(Me.tspFind.Text) = 1 Or mstrSearchOldValue.CompareTo(Me.tspFind.Text) < 0 Or mstrSearchOldValue.CompareTo(Me.tspFind.Text) = 0 Then
                    All_Load_List_Choices()
                    mSearchRowIndex = 0
                    mIntCounter = 0
                    Array.Clear(mSearchFoundIndex, 0, Me.dgvInPaymentList.Rows.Count)
                End If

                While intIndex < Me.dgvInPaymentList.Rows.Count

                    Me.dgvInPaymentList.Rows.Item(intIndex).DefaultCellStyle.BackColor = Color.White
                    Dim i As Integer = 0

                    While i < Me.dgvInPaymentList.Rows.Item(intIndex).Cells.Count
                        Dim cell As DataGridViewCell = Me.dgvInPaymentList.Rows.Item(intIndex).Cells(i)

                        If Not cell.Value Is System.DBNull.Value Or 0 Then
                            If cell.Value Is Nothing Then
                                i += 1
                                Continue While
                            End If
                            ' The match is a case-sensitive substring test on each cell's text.
                            ' The current cell moves to every match in turn, so the last match
                            ' found ends up current.
                            If cell.Value.ToString.Contains(Me.tspFind.Text) Then
                                cell.Style.BackColor = Color.BurlyWood
                                blnFind = True
                                Me.dgvInPaymentList.CurrentCell = Me.dgvInPaymentList.Rows.Item(intIndex).Cells(i)
                                Me.dgvInPaymentList.CurrentCell.Selected = True
                                ' A row with several matching cells is counted only once. Matching
                                ' cells in one row are adjacent in this scan.
                                If intPrevRowIndex <> intIndex Then
                                    mSearchRowIndex = mSearchRowIndex + 1
                                    mSearchFoundIndex(mSearchRowIndex) = intIndex
                                    mSearchFoundRowCount = mSearchFoundRowCount + 1
                                End If
                                intPrevRowIndex = intIndex
                            End If
                        End If
                        i += 1
                    End While

                    intIndex += 1
                End While

                If Not blnFind Then
                    mSearchFoundRowCount = 0
                    mIntCounter = 0
                    mstrSearchOldValue = ""
                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                ' An empty search box clears the search state and reloads the full list.
                mSearchFoundRowCount = 0
                mIntCounter = 0
                mstrSearchOldValue = ""
                MessageBox.Show("Search text not found!", "Search")
                All_Load_List_Choices()
            End If
            Me.lblTotalMatch.Text = "There were " & mSearchFoundRowCount & " record(s) found."
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at btnSearch_Click : " & ex.Message & ". Error has been logged")
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try

            mIntCounter = mIntCounter + 1
            Dim intFoundRow As Integer = CInt(mSearchFoundIndex(mIntCounter))

            mbsInPayments.Position = intFoundRow
            mSearchFoundRowCount = mSearchFoundRowCount - 1
            ' When the remaining count reaches zero, the counter goes back to the first stored
            ' index so Find Next starts over.
            If mSearchFoundRowCount = 0 Then
                mIntCounter = 0
                mSearchFoundRowCount = mSearchRowIndex
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub dgvInPaymentList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInPaymentList.CellMouseClick
        ' Header clicks have a row or column index of -1 and do not open the menu.
        If e.RowIndex = -1 Then
            Exit Sub
        End If
        If e.ColumnIndex = -1 Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim cellRectangle As Point


            dgvInPaymentList.CurrentCell = dgvInPaymentList.Item(e.ColumnIndex, e.RowIndex)
            dgvInPaymentList.CurrentCell.Selected = True
            ' The menu opens at the click point: the cell's top-left corner plus the mouse offset
            ' inside the cell.
            cellRectangle = dgvInPaymentList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            cellRectangle.X += e.X
            cellRectangle.Y += e.Y
            ContextMenuStrip1.Show(Me.dgvInPaymentList, cellRectangle)
        End If
    End Sub

    Private Sub LoadLastSavedColumns()
        Try
            Dim myCustomLists As System.Collections.Specialized.StringCollection = My.Settings.DataGridViewFormColumnName
            If Not myCustomLists Is Nothing Then
                Dim PrivateSaleArray(myCustomLists.Count - 1) As String
                myCustomLists.CopyTo(PrivateSaleArray, 0)
                ' Sorting the padded display indexes applies DisplayIndex from lowest to highest,
                ' which stops earlier assignments from shifting columns that are already placed.
                Array.Sort(PrivateSaleArray)
                Dim x, colIndex As Integer
                Dim pl() As String
                For x = 0 To PrivateSaleArray.Length - 1
                    pl = PrivateSaleArray(x).Split(CChar(","))
                    ' The last field is the column's position in the Columns collection, so the
                    ' saved layout only fits a grid with the same columns in the same order.
                    colIndex = Integer.Parse(pl(4))
                    Me.dgvInPaymentList.Columns(colIndex).DisplayIndex = Integer.Parse(pl(0))
                    Me.dgvInPaymentList.Columns(colIndex).Name = pl(1).ToString()
                    Me.dgvInPaymentList.Columns(colIndex).Width = Integer.Parse(pl(2))
                    Me.dgvInPaymentList.Columns(colIndex).Visible = Boolean.Parse(pl(3))

                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim myCustomLists As New System.Collections.Specialized.StringCollection()
            Dim dgvc As DataGridViewColumn
            Dim indx As Integer = 0
            For Each dgvc In Me.dgvInPaymentList.Columns
                ' Each column is saved as "displayIndex,name,width,visible,columnIndex", for
                ' example "03,Job_Number,120,True,5". The display index is padded to two digits so
                ' a string sort matches numeric order.
                myCustomLists.Add(String.Format("{0},{1},{2},{3},{4}", dgvc.DisplayIndex.ToString("D2"), dgvc.Name.ToString(), dgvc.Width, dgvc.Visible, indx))
                indx += 1
            Next

            My.Settings.DataGridViewFormColumnName = myCustomLists
            My.Settings.Save()


        Catch ex As System.Configuration.ConfigurationException
            Dim configFile As String = ex.Filename.ToString()
            If MessageBox.Show("IPTDEC/IPTPMT - Explorer has detected that your user settings file has become corrupted." & _
                      "This may be due to a crash or improper exiting of the program. " & _
                      "IPTDEC/IPTPMT - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & _
                      "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
                      "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                      "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                File.Delete(configFile)
                My.Settings.Reload()
            End If
        End Try

    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            ' Reset restores every user setting to its default, including the saved column layout.
            My.Settings.Reset()
        Catch ex As System.Configuration.ConfigurationException
            Dim configFile As String = ex.Filename.ToString()
            If MessageBox.Show("IPTDEC/IPTPMT - Explorer has detected that your user settings file has become corrupted." & _
                      "This may be due to a crash or improper exiting of the program. " & _
                      "IPTDEC/IPTPMT - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & _
                      "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
                      "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                      "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                File.Delete(configFile)
                My.Settings.Reload()
            End If
        End Try
    End Sub

End Class
