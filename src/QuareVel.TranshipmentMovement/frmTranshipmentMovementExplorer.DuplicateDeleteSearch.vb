Imports CalnoRix.Utilities
Imports CalnoRix.Reports
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports TradEConnectUC
Imports TradEConnectDC

Partial Public Class frmTranshipmentMovementExplorer
    Inherits System.Windows.Forms.Form

#Region "   Class Member Declarations"
    Dim mobjAccount As Account 'Account object in TradeEConnect
    Dim clExc As CalnoRixException

    Dim rowIndex As Integer
    Dim mTotRowCount As Integer

    Friend WithEvents tviewTranshipment As System.Windows.Forms.TreeView
#End Region

#Region "   Menus And DataGridView Shortcut Menu (Right-Click)"
    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DuplicateToolStripMenuItem.Click, mnuDuplicate.Click

        Dim strOldJobNo As String = ""
        Dim strNewJobNo As String = ""
        Dim intCtr As Integer
        Dim objNewTranshipmentMovement As UC.TranshipmentMovement

        Try
            If Not mbsTranshipmentMovements.Current Is Nothing Then
                '//Get Transhipment Object
                Dim objCurrentTranshipment As New UC.TranshipmentMovement
                ' The first cell of the first selected row is taken as the job number to load.
                objCurrentTranshipment.LoadRecord(CType(dgvTranshipmentMovementList.SelectedRows(0).Cells(0).Value, String), _
                                        mstrCRNumber, mstrUserID, "TNPDEC")
                mobjCurrentTranshipment = objCurrentTranshipment
                strOldJobNo = mobjCurrentTranshipment.Header.JobNumber   'save old job no..for audit trail purposes
                'Create Account Object if empty
                If mobjAccount Is Nothing Then
                    ' The account is loaded once, from the user ID in the status bar, and reused
                    ' by later duplicates.
                    mobjAccount = New Account(tsStatusUserID.Text)
                    mobjAccount.LoadRecord()
                End If
                'Check if no sequence number range
                If Not mobjAccount Is Nothing Then
                    ' A missing sequence range stops the duplicate before any job number is
                    ' generated, and the handler below reports it.
                    If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                        clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                        Throw clExc
                    End If
                End If

                '//Create New Job Number
                strNewJobNo = CreateNewJobNumber()
                '//Duplicate Transhipment
                objNewTranshipmentMovement = mobjCurrentTranshipment.DuplicateRecord(strNewJobNo, mstrCRNumber, mstrUserID)
                ' The new record keeps the source job number as its message reference.
                objNewTranshipmentMovement.Header.MessageReference = strOldJobNo
                'Clear SizeTypeCode to avoid SQL error
                If objNewTranshipmentMovement.CargoTransportEquipments.Count <> 0 Then
                    For intCtr = 0 To objNewTranshipmentMovement.CargoTransportEquipments.Count - 1
                        objNewTranshipmentMovement.CargoTransportEquipments(intCtr).SizeTypeCode = String.Empty
                    Next
                End If
                '//Open new Form
                Dim frmDuplicate As New frmTranshipmentMovementDeclaration(objNewTranshipmentMovement)
                'Set necessary properties
                frmDuplicate.RecordType = "New"
                frmDuplicate.CRNumber = tsStatusCRNumber.Text
                frmDuplicate.UserID = tsStatusUserID.Text
                frmDuplicate.MailboxID = tsStatusMailboxID.Text
                frmDuplicate.Bind_Controls()
                '//Write Audit Trail
                Dim reports As New Reports
                ' Both audit entries are written before the dialog opens, so they are recorded
                ' whatever the user then does in the dialog.
                reports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, _
                    "TNPDEC", _
                    "Selected TNPDEC References : " & strOldJobNo)
                reports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, _
                            "TNPDEC", _
                            "Duplicate TNPDEC Declaration : " & strNewJobNo)
                reports = Nothing

                ' The list is reloaded only after this modal dialog closes.
                frmDuplicate.ShowDialog()

                objCurrentTranshipment = Nothing
                mobjCurrentTranshipment = Nothing
                objNewTranshipmentMovement = Nothing
                frmDuplicate = Nothing

                '//Reload dgv
                tviewTranshipmentDec_Select(mstrCurrentNode)
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click : " & ex.Message & ". Error has been logged")
            ' Every error is shown and written to the error database. The local exception log is
            ' written only for administrators.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    Private Function CreateNewJobNumber() As String

        Dim mobjSequenceNumber As SequenceNumber
        Dim intCurrSequence As Integer = 0
        Dim strNewSequence As String = ""
        Dim strNewJobNumber As String = ""

        Dim strCurrDate As String = ""
        Dim clExc As CalnoRixException

        Try

            'Check if no sequence number range
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw clExc
                End If
            End If

            '//Instantiate mobjSequenceNumber Object
            mobjSequenceNumber = New SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)
            mobjSequenceNumber.LoadRecord()
            ' On the same day the sequence continues from the last one issued. The first number of
            ' a new day restarts at the configured start value and records today as the sequence
            ' date.
            If mobjSequenceNumber.PermitSequenceDate = Date.Now.Date Then
                intCurrSequence = mobjSequenceNumber.PermitSequence + 1
            Else 'new date, new sequence
                mobjSequenceNumber.PermitSequenceDate = Date.Now.Date
                intCurrSequence = mobjSequenceNumber.PermitStartSequence
            End If
            If intCurrSequence > mobjSequenceNumber.PermitEndSequence Then
                clExc = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw clExc
            End If
            strCurrDate = StringFormatDateNow()
            '//Create string to append.
            Select Case Len(intCurrSequence.ToString)
                Case 1
                    strNewSequence = "000" & intCurrSequence.ToString
                Case 2
                    strNewSequence = "00" & intCurrSequence.ToString
                Case 3
                    strNewSequence = "0" & intCurrSequence.ToString
                Case 4
                    strNewSequence = intCurrSequence.ToString
            End Select
            strNewJobNumber = strCurrDate & strNewSequence
            ' The number is the eight-character date plus a four-digit sequence, so a valid one is
            ' always 12 characters. Month 3, day 5 and sequence 7 give "03", "05" and "0007" after
            ' the year. A sequence of five or more digits matches no case above, which leaves the
            ' suffix empty, so it is rejected here.
            If Len(strNewJobNumber.Trim) <> 12 Then
                clExc = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw clExc
            End If

            ' The sequence is written back only after the length check passes, so a rejected
            ' number does not use up a sequence value.
            mobjSequenceNumber.PermitSequence = intCurrSequence

            mobjSequenceNumber.Update()

        Catch ex As Exception
            Throw ex
        Finally
            mobjSequenceNumber = Nothing
            intCurrSequence = Nothing
            strNewSequence = Nothing
            strCurrDate = Nothing
            clExc = Nothing
        End Try

        Return strNewJobNumber

    End Function

    Private Function StringFormatDateNow() As String
        Dim strDateToday As String = ""
        Dim strCurrMonth As String = ""
        Dim strCurrDay As String = ""
        Dim strTempMonth As String = ""
        Dim strTempDate As String = ""

        Try
            strCurrMonth = Date.Now.Month.ToString
            strCurrDay = Date.Now.Day.ToString
            If Len(strCurrMonth) = 1 Then
                strTempMonth = "0" & strCurrMonth
            Else
                strTempMonth = strCurrMonth
            End If
            If Len(strCurrDay) = 1 Then
                strTempDate = "0" & strCurrDay
            Else
                strTempDate = strCurrDay
            End If

            ' Year plus two-digit month and day, giving eight characters for a four-digit year.
            strDateToday = Date.Now.Year.ToString & strTempMonth & strTempDate

        Catch ex As Exception
            Throw ex
        Finally
            strCurrMonth = Nothing
            strCurrDay = Nothing
        End Try

        Return strDateToday
    End Function

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        Try
            ' Any earlier viewer is disposed, so only one preview window stays open.
            If Not IsNothing(frmRptViewer) Then
                If Not frmRptViewer.IsDisposed Then
                    frmRptViewer.Dispose()
                End If
            End If


            If Not mbsTranshipmentMovements Is Nothing Then
                If Not mbsTranshipmentMovements.Current Is Nothing Then
                    '//Get Transhipment Object
                    Dim objCurrentTranshipment As New UC.TranshipmentMovement
                    objCurrentTranshipment.LoadRecord(CType(dgvTranshipmentMovementList.SelectedRows(0).Cells(0).Value, String), _
                                  mstrCRNumber, mstrUserID, "TNPDEC")
                    mobjCurrentTranshipment = objCurrentTranshipment
                    ' Certificate, invoices and permit are passed as new empty objects. Every
                    ' other section comes from the loaded record.
                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentTranshipment.Header, _
                    mobjCurrentTranshipment.HeaderRemarks, _
                    mobjCurrentTranshipment.HeaderCustomsProcedureCodes, _
                    New UC.Certificate, _
                    mobjCurrentTranshipment.Cargo, _
                    mobjCurrentTranshipment.CargoTransportEquipments, _
                    mobjCurrentTranshipment.Transports, _
                    mobjCurrentTranshipment.Parties, _
                    mobjCurrentTranshipment.Licences, _
                    mobjCurrentTranshipment.SupportingDocRefs, _
                    New UC.Invoices, _
                    mobjCurrentTranshipment.Items, _
                    mobjCurrentTranshipment.Summary, _
                    New UC.Permit)
                    frmRptViewer = New frmReportViewer("SUMMARY")
                    frmRptViewer.WindowState = FormWindowState.Maximized
                    frmRptViewer.Show()

                    objCurrentTranshipment = Nothing
                    mobjCurrentTranshipment = Nothing
                Else
                    MessageBox.Show("Please kindly select from the list before previewing.")
                    Exit Sub
                End If
            Else
                MessageBox.Show("Please kindly select from the list before previewing.")
                Exit Sub
            End If

        Catch ex As Exception
            MessageBox.Show("TradeConnect Error at PrintPreviewToolStripMenuItem_Click : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub


    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click

        Dim intCtr As Integer = 0
        Dim intNewCtr As Integer = 0
        Dim strMessageType As String = ""
        Dim strJobNumber As String = ""
        Dim intDialogResult As Integer = 0

        Try
            ' The count is taken once before deleting, and the progress bar maximum is set to it.
            Dim intRowCount As Integer = dgvTranshipmentMovementList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            'No data in list
            If intRowCount = 0 Then
                MessageBox.Show("Please select document(s) to delete.", _
                    "Delete TranshipmentMovementList", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            intDialogResult = MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", _
                                "Delete TranshipmentMovementList", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If intDialogResult = vbNo Then Exit Sub

            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = intRowCount
            For intCtr = 0 To intRowCount - 1

                intNewCtr = dgvTranshipmentMovementList.Rows.IndexOf(dgvTranshipmentMovementList.SelectedRows(intCtr))
                strMessageType = dgvTranshipmentMovementList.Rows(intNewCtr).Cells("Message_Type").FormattedValue.ToString
                strJobNumber = dgvTranshipmentMovementList.Rows(intNewCtr).Cells("Job_Number").FormattedValue.ToString
                'Mark Selected Row for Deletion'
                dgvTranshipmentMovementList.SelectedRows(intCtr).Selected = True
                'Delete Save Data'
                Dim objTranshipmentMovementToDelete As New UC.TranshipmentMovement
                objTranshipmentMovementToDelete.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "TNPDEC")
                objTranshipmentMovementToDelete.Delete()
                objTranshipmentMovementToDelete = Nothing
                Dim reports As New Reports
                ' One audit entry is written per record, after its Delete call. A failing delete
                ' ends the loop through the handler below, and no entry is written for that
                ' record.
                reports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "TNPDEC", _
                    "Deleted TNPDEC References : " & strMessageType & "-" & strJobNumber)
                reports = Nothing
                ToolStripProgressBar1.PerformStep()
            Next intCtr

            'Update List
            bnTranshipmentMovementList.Refresh()
            dgvTranshipmentMovementList.Refresh()
            ' The folder shown is read again, as after a duplicate: the tree may have no node
            ' selected.
            tviewTranshipmentDec_Select(mstrCurrentNode)

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem_Click : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub
#End Region

#Region "   Event Handler"
    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim control As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        ' Leaving a date field moves the tree selection back to the first root node. This handler
        ' does not reload the list itself.
        tviewTranshipment.SelectedNode = tviewTranshipment.Nodes(0)
        Try
            If Not control.Value Is Nothing Then
                mdteDateFrom = CDate(control.Value)
            Else
                ' An empty picker becomes CalnoRixConstant.MinDate rather than keeping the previous
                ' date.
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

        Catch ex As Exception 'To Catch Error when text == "__/__/____"

        End Try
    End Sub
    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim control As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        Try
            ' This keeps the range ordered: To cannot be set earlier than From, and the To handler
            ' stops From passing To.
            If Not control.Value Is Nothing Then
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = CDate(control.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRixConstant.MinDate
            End If
            ' Nothing is reloaded until mbolLoaded is set, so setting the dates during start-up
            ' does not query the list.
            If mbolLoaded = True Then
                Select Case mstrCurrentNode
                    ' The first matching Case wins, so each listed node name reloads its own
                    ' status list. Any other node name leaves the list unchanged.
                    Case "TNPDEC"
                        tviewTranshipmentDec_Select("TNPDEC")
                    Case "TNPDEC", "Partly Completed"
                        tviewTranshipmentDec_Select("Partly Completed")
                    Case "TNPDEC", "Completed"
                        tviewTranshipmentDec_Select("Completed")
                    Case "TNPDEC", "Sent"
                        tviewTranshipmentDec_Select("Sent")
                End Select


            End If
        Catch ex As Exception 'To Catch Error when text == "__/__/____"

        End Try
    End Sub
    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim control As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        Try
            If Not control.Value Is Nothing Then
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = CDate(control.Value)
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate
            End If
            If mbolLoaded = True Then
                Select Case mstrCurrentNode
                    ' Same dispatch as the From handler: the current node name picks which list to
                    ' reload.
                    Case "TNPDEC"
                        tviewTranshipmentDec_Select("TNPDEC")
                    Case "TNPDEC", "Partly Completed"
                        tviewTranshipmentDec_Select("Partly Completed")
                    Case "TNPDEC", "Completed"
                        tviewTranshipmentDec_Select("Completed")
                    Case "TNPDEC", "Sent"
                        tviewTranshipmentDec_Select("Sent")
                End Select


            End If
        Catch ex As Exception 'To Catch Error when text == "__/__/____"

        End Try
    End Sub
    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim control As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)
        tviewTranshipment.SelectedNode = tviewTranshipment.Nodes(0)
        Try
            If Not control.Value Is Nothing Then
                mdteDateTo = CDate(control.Value)
            Else
                mdteDateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception 'To Catch Error when text == "__/__/____"

        End Try
    End Sub

#Region "   tviewPermit"
    Private Sub tviewTranshipment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewTranshipment.Click
        mbolTranshipmentClicked = True
        Timer1.Enabled = True
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The flag is cleared before reloading and the timer stops after one tick, so each click
        ' or delete causes a single reload.
        If mbolTranshipmentClicked = True Then
            mbolTranshipmentClicked = False
            If Not tviewTranshipment.SelectedNode Is Nothing Then
                '//Call Method / Function / Handler
                tviewTranshipmentDec_Select(tviewTranshipment.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub
#End Region

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "   Search And Settings"
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim intRowCtr As Integer = 0
        Dim intCtr As Integer = 0
        Dim bFound As Boolean = False
        Dim intLastFoundRow As Integer = -1
        mTotRowCount = 0
        Try
            ' The upper bound equals the row count, one slot more than the rows, because matches
            ' are stored from index 1.
            ReDim FoundIndex(dgvTranshipmentMovementList.Rows.Count)

            If Len(tspFind.Text.ToString) > 0 Then

                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = Me.tspFind.Text
                    Array.Clear(FoundIndex, 0, dgvTranshipmentMovementList.Rows.Count)


                End If
                ' A result of 1, 0 or below reloads the full list and resets the match position
                ' before the scan.
                If strOldValue.CompareTo(tspFind.Text) = 1 Or strOldValue.CompareTo(tspFind.Text) < 0 Or strOldValue.CompareTo(tspFind.Text) = 0 Then
                    'Reload List
                    All_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, dgvTranshipmentMovementList.Rows.Count)

                End If

                While (intRowCtr < dgvTranshipmentMovementList.Rows.Count)
                    dgvTranshipmentMovementList.Rows(intRowCtr).DefaultCellStyle.BackColor = Color.White
                    intCtr = 0
                    While intCtr < dgvTranshipmentMovementList.Rows(intRowCtr).Cells.Count
                        Dim cellTemp As DataGridViewCell = dgvTranshipmentMovementList.Rows(intRowCtr).Cells(intCtr)
                        If Not cellTemp.Value Is DBNull.Value Or Nothing Then

                            If Not cellTemp.Value Is Nothing Then 'To handle Nullextitem
                                If cellTemp.Value.ToString.Contains(tspFind.Text) Then
                                    cellTemp.Style.BackColor = Color.BurlyWood
                                    bFound = True
                                    dgvTranshipmentMovementList.CurrentCell = dgvTranshipmentMovementList.Rows(intRowCtr).Cells(intCtr)
                                    dgvTranshipmentMovementList.CurrentCell.Selected = True

                                    ' A row with several matching cells is counted once. Rows are
                                    ' stored from index 1 of FoundIndex, and index 0 is left as
                                    ' cleared.
                                    If intLastFoundRow <> intRowCtr Then
                                        rowIndex = rowIndex + 1
                                        FoundIndex(rowIndex) = intRowCtr
                                        mTotRowCount = mTotRowCount + 1
                                    End If
                                    intLastFoundRow = intRowCtr
                                End If
                            End If
                        End If
                        intCtr += 1
                    End While
                    intRowCtr += 1
                End While

                If bFound = False Then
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

            lblTotalMatch.Text = "There were " & CStr(mTotRowCount) & " record(s) found."
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try

            IntCounter += 1
            Dim intIndex As Integer = FoundIndex(IntCounter)
            mbsTranshipmentMovements.Position = intIndex
            mTotRowCount = mTotRowCount - 1
            ' After the last remaining match the counter wraps to the start and the remaining
            ' count is reset for another pass.
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If

        Catch ex As Exception
        End Try
    End Sub

    Function InitializeArray() As Integer
        Dim iCtr As Integer = 0

        ' This clears 2000 slots and then reads slot 2000, so FoundIndex must hold at least 2001
        ' elements before this is called.
        For iCtr = 0 To 1999
            FoundIndex(iCtr) = 0
        Next iCtr
        Return FoundIndex(iCtr)

    End Function

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub dgvTranshipmentMovementList_CellMouseClick(ByVal sender As Object, _
ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvTranshipmentMovementList.CellMouseClick
        ' Header clicks carry index -1 and are ignored.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Right-clicking first makes the clicked cell current and selected, so the grid's
            ' current position moves to that row before the menu opens.
            dgvTranshipmentMovementList.CurrentCell = dgvTranshipmentMovementList.Item(e.ColumnIndex, e.RowIndex)
            dgvTranshipmentMovementList.CurrentCell.Selected = True

            Dim p As Point = dgvTranshipmentMovementList.GetCellDisplayRectangle(e.ColumnIndex, _
                e.RowIndex, True).Location

            ' e.X and e.Y are relative to the cell, so they are added to the cell's location to
            ' place the menu at the pointer.
            p.X += e.X
            p.Y += e.Y

            ContextMenuStrip1.Show(dgvTranshipmentMovementList, p)

        End If

    End Sub

    Private Sub LoadLastSavedColumns()

        Try
            If Not My.Settings.DataGridViewFormColumnName Is Nothing Then
                Dim savedCollection As System.Collections.Specialized.StringCollection = My.Settings.DataGridViewFormColumnName

                ' Had to copy the contents to an array to sort them'
                Dim arrSavedColumns(savedCollection.Count - 1) As String
                savedCollection.CopyTo(arrSavedColumns, 0)
                ' Settings are applied in ascending display-index order, so each column is placed
                ' after the ones to its left.
                Array.Sort(arrSavedColumns)

                ' For Enumeration purposes  '
                Dim strSetting As String
                Dim coltype() As String
                Dim intIndex As Integer
                For Each strSetting In arrSavedColumns
                    coltype = strSetting.Split(","c)
                    ' The fifth field is the column's position in the Columns collection at save
                    ' time, not its display position.
                    intIndex = Integer.Parse(coltype(4))
                    dgvTranshipmentMovementList.Columns(intIndex).DisplayIndex = Integer.Parse(coltype(0))
                    ' Names are restored as well because the delete handler reads cells by the
                    ' column names "Message_Type" and "Job_Number".
                    dgvTranshipmentMovementList.Columns(intIndex).Name = coltype(1).ToString
                    dgvTranshipmentMovementList.Columns(intIndex).Width = Integer.Parse(coltype(2))
                    dgvTranshipmentMovementList.Columns(intIndex).Visible = Boolean.Parse(coltype(3))
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            Dim columns As New System.Collections.Specialized.StringCollection()
            Dim dgvc As DataGridViewColumn
            Dim i As Integer = 0
            For Each dgvc In Me.dgvTranshipmentMovementList.Columns
                ' The display index is padded to two digits so that sorting the saved strings on
                ' load orders them by display index, e.g. "03,Job_Number,120,True,1". This
                ' ordering holds while there are fewer than 100 columns.
                columns.Add(String.Format("{0},{1},{2},{3},{4}", dgvc.DisplayIndex.ToString("D2"), dgvc.Name.ToString, dgvc.Width, dgvc.Visible, i))
                i = i + 1
            Next

            My.Settings.DataGridViewFormColumnName = columns
            My.Settings.Save()


        Catch confEx As System.Configuration.ConfigurationException
            Dim strConfFile As String = confEx.Filename.ToString
            ' Prompt to Load from Factory Settings'
            If MessageBox.Show("TNPDEC/TNPPMT - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. TNPDEC/TNPPMT - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & _
                               "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
                               "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                               "Corrupt user settings", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                ' The corrupt file named by the exception is deleted and settings are reloaded
                ' only if the user chooses Yes. Choosing No leaves the file in place.
                System.IO.File.Delete(strConfFile)
                My.Settings.Reload()
            End If
        End Try

    End Sub
    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try

            ' Reset returns every user setting to its default, including the saved column layout.
            My.Settings.Reset()

        Catch confEx As System.Configuration.ConfigurationException
            Dim strConfFile As String = confEx.Filename.ToString
            ' Prompt to Load from Factory Settings'
            If MessageBox.Show("TNPDEC/TNPPMT - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. TNPDEC/TNPPMT - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & _
                               "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
                               "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                               "Corrupt user settings", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(strConfFile)
                My.Settings.Reload()
            End If
        End Try

    End Sub


#End Region

End Class
