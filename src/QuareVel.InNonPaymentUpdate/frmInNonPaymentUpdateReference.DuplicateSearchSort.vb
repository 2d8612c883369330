Imports System.Configuration
Imports System.Collections.Specialized

Partial Public Class frmInNonPaymentUpdateReference
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

    Private mobjCurrentInNonPaymentPermit As QuareVel.UC.InNonPaymentPermit
    Private mobjCurrentInNonPaymentUpdatePermit As QuareVel.UC.InNonPaymentUpdatePermit

    Private mstrItemMenuSelect As String

    Private mobjAccount As TradEConnectUC.Account
    Private clExc As CalnoRix.Utilities.CalnoRixException

    ''' <summary>
    ''' Last FoundIndex slot written by the search.
    ''' </summary>
    Private rowIndex As Integer
    ''' <summary>
    ''' Matching rows counted by the search, then counted down by Find Next.
    ''' </summary>
    Private mTotRowCount As Integer

    ''' <summary>
    ''' Shared by double-click on the grid and the Duplicate menu. It copies the selected INPPMT
    ''' permit, or an INPUPT amendment, into a new INPUPD declaration under a fresh job number and
    ''' opens it modally.
    ''' </summary>
    Private Sub dgvInNonPaymentPermitList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInNonPaymentPermitList.DoubleClick, mnuDuplicate.Click

        Dim intCtr As Integer

        Dim mstrJobNumber As String = ""
        Dim mstrJobNumberRef As String = ""
        ' Keeps the menu value from before this open, because the field is overwritten below. The
        ' tree selection at the end is restored from this copy.
        Dim mstrItemMenuSelect As String = ""
        mstrItemMenuSelect = Me.mstrItemMenuSelect

        Dim objCurrentInNonPaymentUpdate As QuareVel.UC.InNonPaymentUpdate

        Dim objCurrentInNonPaymentDuplicate As QuareVel.UC.InNonPayment
        Try
            Dim strMessageType As String
            Dim strUpdateIndicator As String
            If (Me.mbsInNonPaymentPermits.Current IsNot Nothing) Then
                ' Reads the first selected row. Message_Type and Update_Indicator decide which
                ' branch builds the copy.
                strMessageType = Me.dgvInNonPaymentPermitList.SelectedRows(0).Cells("Message_Type").Value.ToString()
                strUpdateIndicator = Me.dgvInNonPaymentPermitList.SelectedRows(0).Cells("Update_Indicator").Value.ToString()

                If (strMessageType = "INPPMT") Then
                    Me.mstrItemMenuSelect = "INPPMT"
                ElseIf (strMessageType = "INPUPT") And (strUpdateIndicator = "Amendment") Then
                    Me.mstrItemMenuSelect = "INPUPT"
                End If

                Select Case Me.mstrItemMenuSelect
                    Case "INPPMT"


                        Dim objCurrentInNonPaymentPermit As New UC.InNonPaymentPermit
                        objCurrentInNonPaymentPermit.LoadRecord(Me.dgvInNonPaymentPermitList.SelectedRows(0).Cells(0).Value, Me.mstrCRNumber, Me.mstrUserID, "INPPMT")
                        Me.mobjCurrentInNonPaymentPermit = objCurrentInNonPaymentPermit
                        mstrJobNumberRef = Me.mobjCurrentInNonPaymentPermit.InNonPayment.Header.JobNumber

                        ' The account is loaded once and kept on the form for later opens.
                        If (Me.mobjAccount Is Nothing) Then
                            Me.mobjAccount = New TradEConnectUC.Account(Me.tsStatusUserID.Text)
                            Me.mobjAccount.LoadRecord()
                        End If
                        If (Me.mobjAccount IsNot Nothing) Then
                            ' Checked here as well as in CreateNewJobNumber, so nothing is loaded
                            ' or numbered for an account without a sequence range.
                            If Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw clExc
                            End If
                        End If
                        ' Generating the number saves the incremented daily sequence at once. If a
                        ' later step fails, that number is still used up.
                        mstrJobNumber = CreateNewJobNumber()

                        objCurrentInNonPaymentDuplicate = Me.mobjCurrentInNonPaymentPermit.DuplicateRecord(mstrJobNumber)

                        objCurrentInNonPaymentUpdate = New QuareVel.UC.InNonPaymentUpdate(mstrJobNumber, Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "INPUPD")
                        objCurrentInNonPaymentUpdate.InNonPaymentUpdate.UpdatePermitNumber = Me.mobjCurrentInNonPaymentPermit.Permit.PermitNumber
                        ' An update made directly from a permit is always request 1.
                        objCurrentInNonPaymentUpdate.InNonPaymentUpdate.UpdateRequestNumber = 1
                        objCurrentInNonPaymentUpdate.InNonPayment = objCurrentInNonPaymentDuplicate

                        ' Every cargo equipment on the copy has its size/type code blanked, so
                        ' none is carried into the new declaration.
                        If objCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments.Count <> 0 Then
                            For intCtr = 0 To objCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments.Count - 1
                                objCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments(intCtr).SizeTypeCode = String.Empty

                            Next
                        End If
                        Dim mobjfrmInNonPaymentUpdate As New frmInNonPaymentUpdate(objCurrentInNonPaymentUpdate)
                        mobjfrmInNonPaymentUpdate.RecordType = "New"
                        mobjfrmInNonPaymentUpdate.CRNumber = Me.tsStatusCRNumber.Text
                        mobjfrmInNonPaymentUpdate.UserID = Me.tsStatusUserID.Text
                        mobjfrmInNonPaymentUpdate.MailboxID = Me.tsStatusMailboxID.Text
                        mobjfrmInNonPaymentUpdate.JobNumberRef = mstrJobNumberRef
                        mobjfrmInNonPaymentUpdate.Bind_Controls()
                        Dim objReport As New CalnoRix.Reports.Reports
                        ' Both audit entries are written before the dialog opens. They are
                        ' recorded even if the user closes the new declaration without saving.
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "INPUPD", "Selected INPUPD References : " & mstrJobNumberRef)
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "INPUPD", "Created New INPUPD Declaration : " & mstrJobNumber)
                        objReport = Nothing

                        ' ShowDialog blocks until the update form closes, and only then is it
                        ' disposed.
                        mobjfrmInNonPaymentUpdate.ShowDialog()
                        mobjfrmInNonPaymentUpdate.Dispose()
                        FlushMemory()

                    Case "INPUPT"


                        Dim objCurrentInNonPaymentPermit As New UC.InNonPaymentUpdatePermit
                        objCurrentInNonPaymentPermit.LoadRecord(Me.dgvInNonPaymentPermitList.SelectedRows(0).Cells(0).Value, Me.mstrCRNumber, Me.mstrUserID, "INPUPT")
                        Me.mobjCurrentInNonPaymentUpdatePermit = objCurrentInNonPaymentPermit
                        mstrJobNumberRef = Me.mobjCurrentInNonPaymentUpdatePermit.InNonPayment.Header.JobNumber

                        If (Me.mobjAccount Is Nothing) Then
                            Me.mobjAccount = New TradEConnectUC.Account(Me.tsStatusUserID.Text)
                            Me.mobjAccount.LoadRecord()
                        End If
                        If (Me.mobjAccount IsNot Nothing) Then
                            If Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw clExc
                            End If
                        End If
                        mstrJobNumber = CreateNewJobNumber()

                        objCurrentInNonPaymentDuplicate = Me.mobjCurrentInNonPaymentUpdatePermit.DuplicateRecord(mstrJobNumber)

                        objCurrentInNonPaymentUpdate = New QuareVel.UC.InNonPaymentUpdate(mstrJobNumber, Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "INPUPD")
                        objCurrentInNonPaymentUpdate.InNonPaymentUpdate.UpdatePermitNumber = Me.mobjCurrentInNonPaymentUpdatePermit.Permit.PermitNumber
                        ' An update built from an earlier update takes the next request number, so
                        ' a source at request 2 gives 3.
                        objCurrentInNonPaymentUpdate.InNonPaymentUpdate.UpdateRequestNumber = Me.mobjCurrentInNonPaymentUpdatePermit.UpdateInNonPayment.UpdateRequestNumber + 1
                        objCurrentInNonPaymentUpdate.InNonPayment = objCurrentInNonPaymentDuplicate

                        If objCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments.Count <> 0 Then
                            For intCtr = 0 To objCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments.Count - 1
                                objCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments(intCtr).SizeTypeCode = String.Empty

                            Next
                        End If
                        Dim mobjfrmInNonPaymentUpdate As New frmInNonPaymentUpdate(objCurrentInNonPaymentUpdate)
                        mobjfrmInNonPaymentUpdate.RecordType = "New"
                        mobjfrmInNonPaymentUpdate.CRNumber = Me.tsStatusCRNumber.Text
                        mobjfrmInNonPaymentUpdate.UserID = Me.tsStatusUserID.Text
                        mobjfrmInNonPaymentUpdate.MailboxID = Me.tsStatusMailboxID.Text
                        mobjfrmInNonPaymentUpdate.JobNumberRef = mstrJobNumberRef
                        mobjfrmInNonPaymentUpdate.Bind_Controls()

                        Dim objReport As New CalnoRix.Reports.Reports
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "INPUPD", "Selected INPUPD References : " & mstrJobNumberRef)
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "INPUPD", "Created New INPUPD Declaration : " & mstrJobNumber)
                        objReport = Nothing

                        mobjfrmInNonPaymentUpdate.ShowDialog()
                        mobjfrmInNonPaymentUpdate.Dispose()
                        FlushMemory()
                End Select

                ' Restores the tree selection using the value captured before this handler changed
                ' the field.
                Me.tviewInNonPaymentPermit_Select(mstrItemMenuSelect)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' The user always sees the message. The local log is written only for administrators,
            ' and the error database always gets the exception.
            MessageBox.Show("TradEConnect Error at dgvInNonPaymentPermitList_DoubleClick: " & ex.Message & ". Error has been logged") 'This is the error message to be displayed to the user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs on success and on failure, so a successful open flushes twice.
            FlushMemory()
        End Try

    End Sub

    ''' <summary>
    ''' Builds a 12-character job number: today's date as yyyyMMdd (8 digits) followed by the
    ''' 4-digit daily sequence. For example, a sequence of 42 gives the date digits then "0042".
    ''' mobjAccount must already be loaded, because it is read below without a null check.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Dim clException As CalnoRix.Utilities.CalnoRixException
        Dim intResult As Integer
        Dim mobjSequenceNumber As TradEConnectUC.SequenceNumber
        intResult = 0
        Dim strSequenceNumberPad As String = ""
        Dim strDateNow As String = ""
        Dim strJobNumber As String = ""

        Try
            If Me.mobjAccount IsNot Nothing Then
                If Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    clException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw clException
                End If
            End If
            mobjSequenceNumber = New TradEConnectUC.SequenceNumber(Me.tsStatusCRNumber.Text, Me.mobjAccount.MailboxTypeForSequence)
            mobjSequenceNumber.LoadRecord()
            ' The stored sequence is per day. On the same day the next number is the last one plus
            ' 1 (41 gives 42). On a new day the stored date moves to today and numbering restarts
            ' at PermitStartSequence. The new date is only saved by the Update call at the end.
            If mobjSequenceNumber.PermitSequenceDate = Date.Now.Date Then
                intResult = mobjSequenceNumber.PermitSequence + 1
            Else
                mobjSequenceNumber.PermitSequenceDate = Date.Now.Date
                intResult = mobjSequenceNumber.PermitStartSequence
            End If
            If intResult > mobjSequenceNumber.PermitEndSequence Then
                clException = New CalnoRix.Utilities.CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw clException
            End If
            strDateNow = Me.StringFormatDateNow

            ' Pads to 4 digits, so 7 becomes "0007" and 0 becomes "0000". A sequence of 10000 or
            ' more matches no case and leaves the pad empty.
            Select Case Len(intResult.ToString)
                Case 1
                    strSequenceNumberPad = "000" & intResult.ToString
                Case 2
                    strSequenceNumberPad = "00" & intResult.ToString
                Case 3
                    strSequenceNumberPad = "0" & intResult.ToString
                Case 4
                    strSequenceNumberPad = intResult.ToString
            End Select

            strJobNumber = strDateNow & strSequenceNumberPad

            ' 8 date digits plus 4 sequence digits must make 12. An empty pad gives 8, so this
            ' throws.
            If Len(strJobNumber.Trim) <> 12 Then
                clException = New CalnoRix.Utilities.CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw clException
            End If

            ' The sequence is saved only after the length check passes. A rejected number leaves
            ' the stored sequence and date as they were.
            mobjSequenceNumber.PermitSequence = intResult
            mobjSequenceNumber.Update()

        Catch ex As Exception
            Throw ex
        Finally
            mobjSequenceNumber = Nothing
            intResult = Nothing
            strSequenceNumberPad = Nothing
            strDateNow = Nothing
            clException = Nothing
        End Try
        Return strJobNumber
    End Function
    ''' <summary>
    ''' Returns today's date as yyyyMMdd with month and day zero-padded, so a month of 3 and a day
    ''' of 9 become "03" and "09". The result is always 8 characters for a 4-digit year.
    ''' </summary>
    Private Function StringFormatDateNow() As String

        Dim strDateNow As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim strPaddedMonth As String = ""
        Dim strPaddedDay As String = ""

        Try
            strMonth = Date.Now.Month.ToString
            strDay = Date.Now.Day.ToString
            If Len(strMonth) = 1 Then
                strPaddedMonth = "0" & strMonth
            Else
                strPaddedMonth = strMonth
            End If
            If Len(strDay) = 1 Then
                strPaddedDay = "0" & strDay
            Else
                strPaddedDay = strDay
            End If

            strDateNow = Date.Now.Year.ToString & strPaddedMonth & strPaddedDay

        Catch ex As Exception
            Throw ex
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try
        Return strDateNow
    End Function

    ''' <summary>
    ''' Highlights every cell containing the search text and records each matching row once in
    ''' FoundIndex for Find Next.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        Dim intIndex As Integer = 0
        Dim intCtr As Integer
        Dim blnFound As Boolean = False
        mTotRowCount = 0
        Dim previous As Integer = -1
        Try

            ' Upper bound Rows.Count gives one more slot than rows, because slot 0 is skipped. For
            ' example, 5 rows give slots 0 to 5.
            ReDim FoundIndex(dgvInNonPaymentPermitList.Rows.Count)
            If Len(tspFind.Text.ToString) > 0 Then

                If (strOldValue Is Nothing) Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    Array.Clear(FoundIndex, 0, dgvInNonPaymentPermitList.Rows.Count)
                End If

                If (strOldValue.CompareTo(tspFind.Text) = 1) Or (strOldValue.CompareTo(tspFind.Text) < 0) Or (strOldValue.CompareTo(tspFind.Text) = 0) Then
                    ' Reloads the list and resets the Find Next state, so each search starts from
                    ' a fresh grid and from slot 0.
                    All_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, dgvInNonPaymentPermitList.Rows.Count)
                End If

                Do While intIndex < dgvInNonPaymentPermitList.Rows.Count
                    dgvInNonPaymentPermitList.Rows(intIndex).DefaultCellStyle.BackColor = Color.White
                    intCtr = 0
                    Do While (intCtr < dgvInNonPaymentPermitList.Rows(intIndex).Cells.Count)
                        Dim cellValue As DataGridViewCell = dgvInNonPaymentPermitList.Rows(intIndex).Cells(intCtr)
                        If (Not cellValue.Value Is DBNull.Value Or 0) Then
                            If cellValue.Value IsNot Nothing Then
                                ' String.Contains is an ordinal, case-sensitive match on each
                                ' cell's text.
                                If cellValue.Value.ToString().Contains(tspFind.Text) Then
                                    cellValue.Style.BackColor = Color.BurlyWood
                                    blnFound = True
                                    ' Moves the current cell to each match in turn, so the last
                                    ' match found ends up current.
                                    dgvInNonPaymentPermitList.CurrentCell = dgvInNonPaymentPermitList.Rows(intIndex).Cells(intCtr)
                                    dgvInNonPaymentPermitList.CurrentCell.Selected = True
                                    ' A row is recorded once even when several of its cells match.
                                    If previous <> intIndex Then
                                        rowIndex = rowIndex + 1
                                        FoundIndex(rowIndex) = intIndex
                                        mTotRowCount = mTotRowCount + 1
                                    End If
                                    previous = intIndex
                                End If
                            End If
                        End If
                        ' Advances the cell counter. The Math.Min result is discarded.
                        Math.Min(System.Threading.Interlocked.Increment(intCtr), intCtr - 1)
                    Loop
                    Math.Min(System.Threading.Interlocked.Increment(intIndex), intIndex - 1)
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
                All_Load_List_Choices()
            End If
            lblTotalMatch.Text = "There were " & mTotRowCount & " record(s) found."
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moves the binding position to the next stored row. When the remaining count reaches zero, it
    ''' wraps back to slot 1 and resets the count to rowIndex. Any exception is ignored, so stepping
    ''' past the array does nothing.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            Dim intIndex As Integer
            IntCounter += 1
            intIndex = FoundIndex(IntCounter)
            mbsInNonPaymentPermits.Position = intIndex
            mTotRowCount -= 1
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' FoundIndex must hold at least 2001 slots. The loop clears 0 to 1999, and the return reads
    ''' slot 2000, where the For loop leaves the counter.
    ''' </summary>
    Public Function InitializeArray() As Integer

        Dim intctr As Integer = 0
        For intctr = 0 To 1999
            FoundIndex(intctr) = 0
        Next
        Return FoundIndex(intctr)
    End Function

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub
    Private Sub dgvInNonPaymentPermitList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentPermitList.CellMouseClick

        ' Clicks on a header row or header column carry index -1 and open no menu.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.dgvInNonPaymentPermitList.CurrentCell = Me.dgvInNonPaymentPermitList.Item(e.ColumnIndex, e.RowIndex)
            Me.dgvInNonPaymentPermitList.CurrentCell.Selected = True
            ' e.X and e.Y are relative to the clicked cell, so adding the cell's top-left corner
            ' places the menu at the pointer within the grid.
            Dim thumbPos As Point = dgvInNonPaymentPermitList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            thumbPos.X += e.X
            thumbPos.Y += e.Y

            ContextMenuStrip1.Show(dgvInNonPaymentPermitList, thumbPos)

        End If

    End Sub

    ''' <summary>
    ''' Each saved entry reads "DisplayIndex,Name,Width,Visible,ColumnIndex", with DisplayIndex
    ''' padded to two digits, for example "03,Message_Type,120,True,5". Entries are matched to
    ''' columns by position, so the grid must keep the same column order. A name containing a comma
    ''' would break the split.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        'get the ColumnOrder from the last session and set the grid
        Try
            If My.MySettings.Default.DataGridViewFormColumnName IsNot Nothing Then
                Dim colLastSavedColumns As StringCollection = My.MySettings.Default.DataGridViewFormColumnName
                Dim getColumns() As String = New String(colLastSavedColumns.Count - 1) {}
                colLastSavedColumns.CopyTo(getColumns, 0)
                ' A string sort orders entries by display index only while indexes stay below 100.
                ' Display indexes are then assigned lowest first.
                Array.Sort(getColumns)
                Dim columnInfo() As String
                Dim columnIndex As Integer
                For Each line As String In getColumns
                    columnInfo = line.Split(","c)
                    columnIndex = Integer.Parse(columnInfo(4))
                    Me.dgvInNonPaymentPermitList.Columns(columnIndex).DisplayIndex = Integer.Parse(columnInfo(0))
                    Me.dgvInNonPaymentPermitList.Columns(columnIndex).Name = columnInfo(1).ToString
                    Me.dgvInNonPaymentPermitList.Columns(columnIndex).Width = Integer.Parse(columnInfo(2))
                    Me.dgvInNonPaymentPermitList.Columns(columnIndex).Visible = Boolean.Parse(columnInfo(3))
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Saves the layout in the format LoadLastSavedColumns reads. The position index written last
    ''' is what the load uses to find each column.
    ''' </summary>
    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim colLastSavedColumns As New StringCollection
            Dim CurrentColumn As DataGridViewColumn
            Dim columnIndex As Integer = 0
            For Each CurrentColumn In Me.dgvInNonPaymentPermitList.Columns
                colLastSavedColumns.Add(String.Format("{0},{1},{2},{3},{4}", CurrentColumn.DisplayIndex.ToString("D2"), CurrentColumn.Name.ToString, _
                                                                CurrentColumn.Width, CurrentColumn.Visible, columnIndex))
                columnIndex += 1
            Next
            My.MySettings.Default.DataGridViewFormColumnName = colLastSavedColumns
            My.MySettings.Default.Save()
        Catch ex As ConfigurationException
            ' A corrupt user settings file is reported with its path. Choosing Yes deletes it and
            ' reloads settings from defaults. Choosing No leaves the file in place.
            Dim strFile As String = ex.Filename.ToString
            If MessageBox.Show("INPUPD/INPUPT - Explorer has detected that your user settings file has become corrupted." & _
                       "This may be due to a crash or improper exiting of the program. INPUPD/INPUPT - Explorer must reset " & _
                       "your user settings in order to continue." & vbCrLf & vbCrLf & _
                       "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
                       "Click No if you wish to attempt manual repair or to rescue " & _
                       "information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = _
                       DialogResult.Yes Then
                System.IO.File.Delete(strFile)
                My.MySettings.Default.Reload()
            End If
        End Try

    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            ' Reset restores every user setting to its default, not only the saved column layout.
            My.MySettings.Default.Reset()
        Catch ex As ConfigurationException
            Dim strFile As String = ex.Filename.ToString
            If MessageBox.Show("INPUPD/INPUPT - Explorer has detected that your user settings file has become corrupted." & _
                       "This may be due to a crash or improper exiting of the program. INPUPD/INPUPT - Explorer must reset " & _
                       "your user settings in order to continue." & vbCrLf & vbCrLf & _
                       "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
                       "Click No if you wish to attempt manual repair or to rescue " & _
                       "information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = _
                       DialogResult.Yes Then
                System.IO.File.Delete(strFile)
                My.MySettings.Default.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same entry format as the closing handler, so a layout saved here loads the same way.
    ''' </summary>
    Public Sub SaveViewColumns()
        Try
            Dim colSaveColumns As New StringCollection
            Dim CurrentColumn As DataGridViewColumn
            Dim i As Integer = 0
            For Each CurrentColumn In Me.dgvInNonPaymentPermitList.Columns
                colSaveColumns.Add(String.Format("{0},{1},{2},{3},{4}", CurrentColumn.DisplayIndex.ToString("D2"), CurrentColumn.Name.ToString, _
                                                                CurrentColumn.Width, CurrentColumn.Visible, i))
                i += 1
            Next
            My.MySettings.Default.DataGridViewFormColumnName = colSaveColumns
            My.MySettings.Default.Save()
        Catch ex As ConfigurationException
            Dim strFile As String = ex.Filename.ToString
            If MessageBox.Show("INPUPD/INPUPT - Explorer has detected that your user settings file has become corrupted." & _
                       "This may be due to a crash or improper exiting of the program. INPUPD/INPUPT - Explorer must reset " & _
                       "your user settings in order to continue." & vbCrLf & vbCrLf & _
                       "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
                       "Click No if you wish to attempt manual repair or to rescue " & _
                       "information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = _
                       DialogResult.Yes Then
                System.IO.File.Delete(strFile)
                My.MySettings.Default.Reload()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Forces a collection, then asks Windows to trim the working set of this process and of every
    ''' process named TradeConnect. Failures are ignored.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                ' Passing -1 for both sizes requests the trim without setting new limits.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                Dim myProcesses() As Process = Process.GetProcessesByName("TradeConnect")
                Dim myProcess As Process
                For Each myProcess In myProcesses
                    SetProcessWorkingSetSize(myProcess.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgvInNonPaymentList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvInNonPaymentPermitList.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A header click has RowIndex -1, which gives the header cell's rectangle for placing
            ' the column menu.
            Dim thumbPos As Point = dgvInNonPaymentPermitList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            thumbPos.X += e.X
            thumbPos.Y += e.Y

            CmnuColumns.Show(dgvInNonPaymentPermitList, thumbPos)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the two sort items mutually exclusive. With neither checked, nothing is sorted.
    ''' </summary>
    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        If Me.tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = False
        ElseIf Me.tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If


        Me.dgvInNonPaymentPermitList.CurrentCell = Me.dgvInNonPaymentPermitList(Me.dgvInNonPaymentPermitList.CurrentCell.ColumnIndex, Me.dgvInNonPaymentPermitList.CurrentCell.RowIndex)
        ' Sorts the column of the current cell, so a current cell must exist.
        Dim NewCol As DataGridViewColumn = dgvInNonPaymentPermitList.Columns(dgvInNonPaymentPermitList.CurrentCell.ColumnIndex)
        Dim direction As System.ComponentModel.ListSortDirection
        Dim oldCol As DataGridViewColumn
        If Not NewCol Is Nothing Then
            oldCol = NewCol
        Else
            oldCol = Nothing
        End If
        Dim previousCol As DataGridViewColumn = dgvInNonPaymentPermitList.SortedColumn
        If Not previousCol Is Nothing Then
            ' Determine new sort order
            If previousCol Is oldCol AndAlso (dgvInNonPaymentPermitList.SortOrder = SortOrder.Ascending) Then
                direction = System.ComponentModel.ListSortDirection.Ascending
            Else
                direction = System.ComponentModel.ListSortDirection.Ascending
                ' Un-set the glyph on previously sorted column
                previousCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            ' This is the first column sort
            direction = System.ComponentModel.ListSortDirection.Ascending
        End If
        If oldCol Is Nothing Then
            Return
        End If
        ' Perform sort
        dgvInNonPaymentPermitList.Sort(oldCol, direction)
        ' Set glyph on new sort column
        If direction = ComponentModel.ListSortDirection.Ascending Then
            oldCol.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If

    End Sub

  
    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        If Me.tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = False
        ElseIf Me.tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If

        Me.dgvInNonPaymentPermitList.CurrentCell = Me.dgvInNonPaymentPermitList(Me.dgvInNonPaymentPermitList.CurrentCell.ColumnIndex, Me.dgvInNonPaymentPermitList.CurrentCell.RowIndex)
        Dim NewCol As DataGridViewColumn = dgvInNonPaymentPermitList.Columns(dgvInNonPaymentPermitList.CurrentCell.ColumnIndex)
        Dim direction As System.ComponentModel.ListSortDirection
        Dim oldCol As DataGridViewColumn
        If Not NewCol Is Nothing Then
            oldCol = NewCol
        Else
            oldCol = Nothing
        End If
        Dim previousCol As DataGridViewColumn = dgvInNonPaymentPermitList.SortedColumn
        If Not previousCol Is Nothing Then
            ' Determine new sort order
            If previousCol Is oldCol AndAlso (dgvInNonPaymentPermitList.SortOrder = SortOrder.Descending) Then
                direction = System.ComponentModel.ListSortDirection.Descending
            Else
                direction = System.ComponentModel.ListSortDirection.Descending
                ' Un-set the glyph on previously sorted column
                previousCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            ' This is the first column sort
            direction = System.ComponentModel.ListSortDirection.Descending
        End If
        If oldCol Is Nothing Then
            Return
        End If
        ' Perform sort

        dgvInNonPaymentPermitList.Sort(oldCol, direction)
        ' Set glyph on new sort column
        If direction = ComponentModel.ListSortDirection.Descending Then
            oldCol.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If

    End Sub

    ''' <summary>
    ''' The panel gets the search object before binding, so its controls bind against it.
    ''' </summary>
    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click

        Me.PnlDecColumns1.MyReportSearch = Me.mobjReportSearch
        Me.PnlDecColumns1.Bind_Controls()

        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()

    End Sub

End Class
