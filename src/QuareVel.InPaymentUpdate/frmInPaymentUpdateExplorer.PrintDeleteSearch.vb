Option Explicit On
Option Infer Off
Option Strict On

Imports QuareVel.Business.Rules
Imports QuareVel.UC

Partial Public Class frmInPaymentUpdateExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents tviewInPaymentUpdate As System.Windows.Forms.TreeView
    Friend WithEvents dgvInPaymentUpdateList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInPaymentUpdateList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblTotalMatch As System.Windows.Forms.Label
    Friend WithEvents tspFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip

    Private WithEvents frmRptViewer As CalnoRix.Windows.Control.Base.frmReportViewer

    Dim WithEvents mbsInPaymentUpdates As BindingSource
    Dim mobjCurrentInPaymentUpdate As UC.InPaymentUpdate
    Dim mstrCRNumber As String
    Dim mstrUserID As String
    Dim mstrCurrentNode As String
    Dim mdteDateFrom As Date
    Dim mdteDateTo As Date
    Dim mbolInPaymentUpdateClicked As Boolean
    Dim strOldValue As String
    ''' <summary>
    ''' FoundIndex, rowIndex, IntCounter and mTotRowCount are shared state between btnSearch_Click
    ''' and btnFindNext_Click.
    ''' </summary>
    Dim FoundIndex() As Integer

    Dim rowIndex As Integer
    Dim IntCounter As Integer
    Dim mTotRowCount As Integer
    Dim mbolLoaded As Boolean

    Private Sub dgvInPaymentUpdateList_Click(ByVal sender As Object, _
                                             ByVal e As System.EventArgs) Handles dgvInPaymentUpdateList.Click

        ' Any click on the grid disables the navigator's add button.
        bnInPaymentUpdateList.AddNewItem.Enabled = False

    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click

        Try
            ' The previous viewer is disposed before a new report is written, so only one preview
            ' window stays open.
            If Not IsNothing(frmRptViewer) Then
                If Not frmRptViewer.IsDisposed Then frmRptViewer.Dispose()
            End If

            If Not mbsInPaymentUpdates Is Nothing Then
                If Not mbsInPaymentUpdates.Current Is Nothing Then

                    mobjCurrentInPaymentUpdate = DirectCast(mbsInPaymentUpdates.Current, UC.InPaymentUpdate)

                    ' Only a CNL update passes its indicator, update permit number and replacement
                    ' permit number; other indicators use the shorter call. Certificate and Permit
                    ' are given as new empty instances.
                    If mobjCurrentInPaymentUpdate.UpdateUpdateIndicator = "CNL" Then
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInPaymentUpdate.InPayment.Header, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.HeaderRemarks, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.HeaderCustomsProcedureCodes, _
                                                                                              New UC.Certificate, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Cargo, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.CargoTransportEquipments, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Transports, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Parties, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Licences, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.SupportingDocRefs, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Invoices, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Items, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Summary, _
                                                                                              New UC.Permit, _
                                                                                              mobjCurrentInPaymentUpdate.UpdateUpdateIndicator, _
                                                                                              mobjCurrentInPaymentUpdate.InPaymentUpdate.UpdatePermitNumber, _
                                                                                              mobjCurrentInPaymentUpdate.InPaymentUpdate.ReplacementPermitNumber)
                    Else
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInPaymentUpdate.InPayment.Header, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.HeaderRemarks, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.HeaderCustomsProcedureCodes, _
                                                                                              New UC.Certificate, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Cargo, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.CargoTransportEquipments, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Transports, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Parties, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Licences, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.SupportingDocRefs, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Invoices, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Items, _
                                                                                              mobjCurrentInPaymentUpdate.InPayment.Summary, _
                                                                                              New UC.Permit)
                    End If

                    ' The viewer is opened only after the report has been written, and is given
                    ' the report name "SUMMARY".
                    frmRptViewer = New CalnoRix.Windows.Control.Base.frmReportViewer("SUMMARY")
                    frmRptViewer.WindowState = FormWindowState.Maximized
                    frmRptViewer.Show()

                    ' The cleared field means each preview reads the current row again instead of
                    ' reusing an earlier one.
                    mobjCurrentInPaymentUpdate = Nothing
                Else
                    MessageBox.Show("Please kindly select from the list before previewing.")
                End If
            Else
                MessageBox.Show("Please kindly select from the list before previewing.")
            End If
        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")
            ' The local log entry is written only for administrators; the error database entry is
            ' written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' FlushMemory runs on both success and failure.
            FlushMemory()
        End Try


    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Dim DeleteResult As Integer = 0
        Dim CurrentRow As Integer = 0
        Dim CurrentRecordIndex As Integer
        Dim strMsgType As String = ""
        Dim strJobNumber As String = ""

        Try
            Dim RowCount As Integer = dgvInPaymentUpdateList.Rows.GetRowCount(DataGridViewElementStates.Selected)

            If RowCount = 0 Then
                MessageBox.Show("Please select document(s) to delete.", _
                                "Delete In Payment Update", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)

                Exit Sub
            End If

            DeleteResult = MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", _
                                           "Delete In Payment Update", _
                                           MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Question)

            If DeleteResult = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ' With Step 1 and Maximum equal to RowCount, three selected rows fill the bar after
            ' three PerformStep calls.
            ToolStripProgressBar1.Maximum = RowCount

            ' RowCount was taken before the loop and rows are removed through UC.InPaymentUpdate,
            ' not from the grid, so SelectedRows keeps its entries until the timer reloads the
            ' list. If one Delete throws, the rows after it are skipped, while rows already
            ' deleted keep their audit entries.
            For CurrentRow = 0 To RowCount - 1
                CurrentRecordIndex = dgvInPaymentUpdateList.Rows.IndexOf(dgvInPaymentUpdateList.SelectedRows(CurrentRow))
                strJobNumber = dgvInPaymentUpdateList.Rows(CurrentRecordIndex).Cells("Job_Number").FormattedValue.ToString
                strMsgType = dgvInPaymentUpdateList.Rows(CurrentRecordIndex).Cells("Message_Type").FormattedValue.ToString
                dgvInPaymentUpdateList.SelectedRows(CurrentRow).Selected = True

                Dim objInPaymentUpdate As New UC.InPaymentUpdate(strJobNumber, mstrCRNumber, mstrUserID, "IPTUPD", "")
                objInPaymentUpdate.Delete()
                objInPaymentUpdate = Nothing

                Dim objReports As New CalnoRix.Reports.Reports
                ' The audit entry is written only after Delete returns, and joins message type and
                ' job number with a hyphen.
                objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "IPTUPD", "Deleted IPTUPD References : " & strMsgType & "-" & strJobNumber)
                objReports = Nothing

                ToolStripProgressBar1.PerformStep()
            Next CurrentRow

            bnInPaymentUpdateList.Refresh()
            dgvInPaymentUpdateList.Refresh()

            ' The folder shown is read again, so the grid reflects the deletions: the tree may
            ' have no node selected.
            tviewInpaymentUpdate_Select(mstrCurrentNode)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs in Finally, so the bar is hidden even when a delete fails.
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub

    Private Sub tviewInPaymentUpdate_Click(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles tviewInPaymentUpdate.Click
        mbolInPaymentUpdateClicked = True
        Timer1.Enabled = True
    End Sub


    ''' <summary>
    ''' The tree click and the delete handler only set mbolInPaymentUpdateClicked and start the
    ''' timer; the reload happens here on the next tick. The flag is cleared before the reload so a
    ''' later tick cannot repeat it, and the timer always disables itself, so each start gives at
    ''' most one reload.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles Timer1.Tick
        If mbolInPaymentUpdateClicked Then
            mbolInPaymentUpdateClicked = False
            If Not tviewInPaymentUpdate.SelectedNode Is Nothing Then

                tviewInpaymentUpdate_Select(tviewInPaymentUpdate.SelectedNode.Text)
            End If
        End If

        Timer1.Enabled = False
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dtpFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtpFrom = DirectCast(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' Leaving a date picker resets the tree to its first node before the date is stored.
        tviewInPaymentUpdate.SelectedNode = tviewInPaymentUpdate.Nodes.Item(0)

        Try
            If Not dtpFrom.Value Is Nothing Then
                mdteDateFrom = CDate(dtpFrom.Value)
            Else
                ' A cleared picker is stored as CalnoRixConstant.MinDate instead of leaving the
                ' previous date in place.
                mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Date From: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dtpTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtpTo = DirectCast(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        tviewInPaymentUpdate.SelectedNode = tviewInPaymentUpdate.Nodes.Item(0)

        Try
            If Not dtpTo.Value Is Nothing Then
                mdteDateTo = CDate(dtpTo.Value)
            Else
                ' A cleared Date To also becomes CalnoRixConstant.MinDate, the same value used for
                ' a cleared Date From.
                mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Date To: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim dtpFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtpFrom = DirectCast(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            ' Each picker bounds the other, so Date To cannot be set before Date From.
            If Not dtpFrom.Value Is Nothing Then
                dtpDateTo.MinDate = CDate(dtpDateFrom.Value)
                mdteDateFrom = CDate(dtpFrom.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
            ' Before mbolLoaded is set, a value change only moves the bound and the stored date,
            ' without running a query.
            If mbolLoaded Then
                ' The first Case takes "IPTUPD", so each later list can only match on its status
                ' text. Every branch passes the same text it matched.
                Select Case mstrCurrentNode
                    Case "IPTUPD"
                        tviewInpaymentUpdate_Select("IPTUPD")
                    Case "IPTUPD", "AME - Partly Completed"
                        tviewInpaymentUpdate_Select("AME - Partly Completed")
                    Case "IPTUPD", "AME - Completed"
                        tviewInpaymentUpdate_Select("AME - Completed")
                    Case "IPTUPD", "AME - Sent"
                        tviewInpaymentUpdate_Select("AME - Sent")
                    Case "IPTUPD", "AMR - Partly Completed"
                        tviewInpaymentUpdate_Select("AMR - Partly Completed")
                    Case "IPTUPD", "AMR - Completed"
                        tviewInpaymentUpdate_Select("AMR - Completed")
                    Case "IPTUPD", "AMR - Sent"
                        tviewInpaymentUpdate_Select("AMR - Sent")
                    Case "IPTUPD", "CNL - Partly Completed"
                        tviewInpaymentUpdate_Select("CNL - Partly Completed")
                    Case "IPTUPD", "CNL - Completed"
                        tviewInpaymentUpdate_Select("CNL - Completed")
                    Case "IPTUPD", "CNL - Sent"
                        tviewInpaymentUpdate_Select("CNL - Sent")
                    Case "IPTUPD", "FRF - Partly Completed"
                        tviewInpaymentUpdate_Select("FRF - Partly Completed")
                    Case "IPTUPD", "FRF - Completed"
                        tviewInpaymentUpdate_Select("FRF - Completed")
                    Case "IPTUPD", "FRF - Sent"
                        tviewInpaymentUpdate_Select("FRF - Sent")
                    Case "IPTUPD", "PRG - Partly Completed"
                        tviewInpaymentUpdate_Select("PRG - Partly Completed")
                    Case "IPTUPD", "PRG - Completed"
                        tviewInpaymentUpdate_Select("PRG - Completed")
                    Case "IPTUPD", "PRG - Sent"
                        tviewInpaymentUpdate_Select("PRG - Sent")
                    Case "IPTUPD", "PRS - Partly Completed"
                        tviewInpaymentUpdate_Select("PRS - Partly Completed")
                    Case "IPTUPD", "PRS - Completed"
                        tviewInpaymentUpdate_Select("PRS - Completed")
                    Case "IPTUPD", "PRS - Sent"
                        tviewInpaymentUpdate_Select("PRS - Sent")
                End Select
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim dtpTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker

        dtpTo = DirectCast(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            ' Mirrors dtpDateFrom_ValueChanged: Date From is capped by Date To.
            If Not dtpTo.Value Is Nothing Then
                dtpDateFrom.MaxDate = CDate(dtpDateTo.Value)
                mdteDateTo = CDate(dtpTo.Value)
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRix.Utilities.CalnoRixConstant.MinDate
            End If
            If mbolLoaded Then
                Select Case mstrCurrentNode
                    Case "IPTUPD"
                        tviewInpaymentUpdate_Select("IPTUPD")
                    Case "IPTUPD", "AME - Partly Completed"
                        tviewInpaymentUpdate_Select("AME - Partly Completed")
                    Case "IPTUPD", "AME - Completed"
                        tviewInpaymentUpdate_Select("AME - Completed")
                    Case "IPTUPD", "AME - Sent"
                        tviewInpaymentUpdate_Select("AME - Sent")
                    Case "IPTUPD", "AMR - Partly Completed"
                        tviewInpaymentUpdate_Select("AMR - Partly Completed")
                    Case "IPTUPD", "AMR - Completed"
                        tviewInpaymentUpdate_Select("AMR - Completed")
                    Case "IPTUPD", "AMR - Sent"
                        tviewInpaymentUpdate_Select("AMR - Sent")
                    Case "IPTUPD", "CNL - Partly Completed"
                        tviewInpaymentUpdate_Select("CNL - Partly Completed")
                    Case "IPTUPD", "CNL - Completed"
                        tviewInpaymentUpdate_Select("CNL - Completed")
                    Case "IPTUPD", "CNL - Sent"
                        tviewInpaymentUpdate_Select("CNL - Sent")
                    Case "IPTUPD", "FRF - Partly Completed"
                        tviewInpaymentUpdate_Select("FRF - Partly Completed")
                    Case "IPTUPD", "FRF - Completed"
                        tviewInpaymentUpdate_Select("FRF - Completed")
                    Case "IPTUPD", "FRF - Sent"
                        tviewInpaymentUpdate_Select("FRF - Sent")
                    Case "IPTUPD", "PRG - Partly Completed"
                        tviewInpaymentUpdate_Select("PRG - Partly Completed")
                    Case "IPTUPD", "PRG - Completed"
                        tviewInpaymentUpdate_Select("PRG - Completed")
                    Case "IPTUPD", "PRG - Sent"
                        tviewInpaymentUpdate_Select("PRG - Sent")
                    Case "IPTUPD", "PRS - Partly Completed"
                        tviewInpaymentUpdate_Select("PRS - Partly Completed")
                    Case "IPTUPD", "PRS - Completed"
                        tviewInpaymentUpdate_Select("PRS - Completed")
                    Case "IPTUPD", "PRS - Sent"
                        tviewInpaymentUpdate_Select("PRS - Sent")
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim row As Integer = 0
        Dim blnFound As Boolean
        Dim col As Integer
        Dim intLastFoundRow As Integer

        blnFound = False
        mTotRowCount = 0
        intLastFoundRow = -1

        Try
            ' ReDim takes an upper bound, so FoundIndex holds Rows.Count + 1 slots. rowIndex is
            ' raised before each store, so recorded rows start at index 1 and never go past
            ' Rows.Count.
            ReDim FoundIndex(dgvInPaymentUpdateList.Rows.Count)

            If Len(tspFind.Text.ToString) > 0 Then
                If strOldValue Is Nothing Or (Len(strOldValue) = 0) Then
                    strOldValue = tspFind.Text
                    Array.Clear(FoundIndex, 0, dgvInPaymentUpdateList.Rows.Count)
                End If
                ' The three comparisons together cover every CompareTo result, so every non-empty
                ' search calls New_Load_List_Choices and resets rowIndex, IntCounter and
                ' FoundIndex.
                If (strOldValue.CompareTo(tspFind.Text) = 1) Or (strOldValue.CompareTo(tspFind.Text) < 0) Or (strOldValue.CompareTo(tspFind.Text) = 0) Then
                    New_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, dgvInPaymentUpdateList.Rows.Count)
                End If
                Do While (row < dgvInPaymentUpdateList.Rows.Count)
                    ' The whole row is reset to white before its cells are checked; matches are
                    ' then marked per cell.
                    dgvInPaymentUpdateList.Rows(row).DefaultCellStyle.BackColor = Color.White
                    col = 0
                    Do While (col < dgvInPaymentUpdateList.Rows(row).Cells.Count)
                        Dim currentCell As DataGridViewCell = dgvInPaymentUpdateList.Rows(row).Cells(col)
                        If (Not currentCell.Value Is DBNull.Value) Then
                            If (Not (currentCell.Value Is Nothing)) Then
                                ' String.Contains is ordinal and case-sensitive, so a search for
                                ' "abc" does not match "ABC".
                                If (currentCell.Value.ToString.Contains(tspFind.Text)) Then
                                    currentCell.Style.BackColor = Color.BurlyWood
                                    blnFound = True
                                    ' CurrentCell moves to each match in turn, so the last match
                                    ' in the grid is current when the scan ends.
                                    dgvInPaymentUpdateList.CurrentCell = dgvInPaymentUpdateList.Rows(row).Cells(col)
                                    dgvInPaymentUpdateList.CurrentCell.Selected = True
                                    ' intLastFoundRow holds the row of the previous match, so a row with
                                    ' several matching cells is recorded and counted only once.
                                    If (intLastFoundRow <> row) Then
                                        rowIndex = rowIndex + 1
                                        FoundIndex(rowIndex) = row
                                        mTotRowCount = mTotRowCount + 1
                                    End If
                                    intLastFoundRow = row
                                End If
                            End If
                        End If
                        col = col + 1
                    Loop
                    row = row + 1
                Loop
                If Not blnFound Then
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
                New_Load_List_Choices()
            End If
            lblTotalMatch.Text = "There were " & CStr(mTotRowCount) & " record(s) found."
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles btnFindNext.Click
        Dim intIndex As Integer
        Try
            ' Slot 0 of FoundIndex is never filled by the search, so the counter is raised before
            ' each read. Positions are set on the binding source, so they rely on grid rows
            ' matching binding source order.
            IntCounter = IntCounter + 1
            intIndex = FoundIndex(IntCounter)
            mbsInPaymentUpdates.Position = intIndex
            mTotRowCount = mTotRowCount - 1
            ' Wrap-around: after a search with two matches, rowIndex and mTotRowCount are 2; two
            ' calls bring the count to 0, then IntCounter returns to 0 and the count to 2.
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If
        Catch ex As Exception
        End Try
    End Sub

    Function InitializeArray() As Integer
        Dim intIndex As Integer = 0

        For intIndex = 0 To 1999
            FoundIndex(intIndex) = 0
        Next intIndex

        Return FoundIndex(intIndex)
    End Function

    Private Sub mnuClose_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles mnuClose.Click

        Me.Close()

    End Sub

    Private Sub dgvInPaymentUpdateList_CellMouseClick(ByVal sender As Object, _
                                                      ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInPaymentUpdateList.CellMouseClick


        ' Header clicks report -1 for the row or column and would make Item fail, so they are
        ' ignored.
        If e.RowIndex = -1 Then
            Exit Sub
        End If

        If e.ColumnIndex = -1 Then
            Exit Sub
        End If

        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            dgvInPaymentUpdateList.CurrentCell = dgvInPaymentUpdateList.Item(e.ColumnIndex, e.RowIndex)
            dgvInPaymentUpdateList.CurrentCell.Selected = True

            ' e.X and e.Y are relative to the clicked cell. Adding them to the cell's location
            ' gives grid coordinates: a cell at (100,40) clicked at (12,5) opens the menu at
            ' (112,45).
            Dim p As Point = dgvInPaymentUpdateList.GetCellDisplayRectangle(e.ColumnIndex, _
                                                                            e.RowIndex, _
                                                                            True).Location

            p.X = p.X + e.X
            p.Y = p.Y + e.Y

            ContextMenuStrip1.Show(dgvInPaymentUpdateList, p)

        End If
    End Sub

    ''' <summary>
    ''' Each saved entry has five comma-separated fields: display index, name, width, visible flag
    ''' and column index. The column index picks the column, and the other four are applied to it.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        Dim colAll As System.Collections.Specialized.StringCollection
        Dim strAll() As String
        Dim i As Integer
        Dim colArr() As String
        Dim j As Integer

        Try

            If Not My.Settings.DataGridViewFormColumnName Is Nothing Then
                colAll = My.Settings.DataGridViewFormColumnName
                ' An empty collection gives an upper bound of -1, so the array is empty and the
                ' loop does nothing.
                ReDim strAll(colAll.Count - 1)
                colAll.CopyTo(strAll, 0)
                ' The entries are sorted as text, so they are applied in the order of their
                ' leading display index text; "10,..." comes before "2,...".
                Array.Sort(strAll)

                For i = 0 To strAll.Length - 1
                    colArr = strAll(i).Split(","c)
                    j = Integer.Parse(colArr(4))
                    dgvInPaymentUpdateList.Columns(j).DisplayIndex = Integer.Parse(colArr(0))
                    dgvInPaymentUpdateList.Columns(j).Name = colArr(1).ToString
                    dgvInPaymentUpdateList.Columns(j).Width = Integer.Parse(colArr(2))
                    dgvInPaymentUpdateList.Columns(j).Visible = Boolean.Parse(colArr(3))
                Next
            End If
        Catch ex As Exception
            ' A malformed entry stops the restore at that entry and the exception goes to the
            ' caller; columns already changed stay changed.
            Throw ex
        End Try


    End Sub

End Class
