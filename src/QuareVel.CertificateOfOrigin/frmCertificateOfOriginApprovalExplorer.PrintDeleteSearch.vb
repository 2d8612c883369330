Imports TradEConnectUC
Imports QuareVel.UC
Imports CreateXML
Imports TradEConnectDC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Reports
Imports CalnoRix.Utilities
Imports System.Drawing.Printing
Imports QuareVel.Business.Rules
Imports System.IO

Partial Public Class frmCertificateOfOriginApprovalExplorer
    Inherits System.Windows.Forms.Form

#Region "Private methods"
    ''' <summary>
    ''' Builds the next job number from the account's daily sequence and stores the new sequence
    ''' value. Throws when the account has no sequence range or the result is not 12 characters
    ''' long.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Dim mintSequence As Integer = 0
        Dim mstrModifiedSequence As String = ""
        Dim mstrCompletedSequence As String = ""
        Dim mstrAutoDateFormat As String = ""
        Dim cls As SequenceNumber
        Dim objException As CalnoRixException
        Try
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException
                End If
            End If
            cls = New SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)
            cls.LoadRecord()
            ' The counter runs per day. On the first job of a new day it restarts at
            ' PermitStartSequence rather than continuing from yesterday's value.
            If cls.PermitSequenceDate = Date.Now.Date Then
                mintSequence = cls.PermitSequence + 1
            Else
                cls.PermitSequenceDate = Date.Now.Date
                mintSequence = cls.PermitStartSequence
            End If
            If mintSequence > cls.PermitEndSequence Then
                objException = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw objException
            End If
            mstrAutoDateFormat = StringFormatDateNow()
            ' Left-pads the sequence to 4 digits, e.g. 7 becomes "0007" and 42 becomes "0042". The
            ' job number is then the 8 date digits followed by "0007".
            Select Case Len(mintSequence.ToString)
                Case 1
                    mstrModifiedSequence = "000" & mintSequence.ToString
                Case 2
                    mstrModifiedSequence = "00" & mintSequence.ToString
                Case 3
                    mstrModifiedSequence = "0" & mintSequence.ToString
                Case 4
                    mstrModifiedSequence = mintSequence.ToString
            End Select
            mstrCompletedSequence = mstrAutoDateFormat & mstrModifiedSequence
            ' The date part is always 8 digits (yyyyMMdd) and the padded sequence 4, so 12 is the
            ' only valid length. A sequence of 10000 or more matches no Case above, leaves the
            ' sequence part empty and gives a length of 8, so the number is rejected here.
            If Len(mstrCompletedSequence.Trim) <> 12 Then
                objException = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw objException
            End If

            ' The sequence and any reset date are only written back after the length check passes.
            ' A rejected number therefore uses up no sequence value.
            cls.PermitSequence = mintSequence
            cls.Update()
            Return mstrCompletedSequence
        Catch ex As Exception
            Throw ex
        Finally
            cls = Nothing
            mintSequence = Nothing
            mstrModifiedSequence = Nothing
            mstrAutoDateFormat = Nothing
            objException = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns today's date as yyyyMMdd, with month and day padded to two digits, e.g. month 3
    ''' gives "03". CreateNewJobNumber relies on this being exactly 8 characters.
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim mstrFormattedNow As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim strFMonth As String
        Dim strFDay As String
        Try
            strMonth = Date.Now.Month.ToString
            strDay = Date.Now.Day.ToString
            If Len(strMonth) = 1 Then
                strFMonth = "0" & strMonth
            Else
                strFMonth = strMonth
            End If
            If Len(strDay) = 1 Then
                strFDay = "0" & strDay
            Else
                strFDay = strDay
            End If
            mstrFormattedNow = Date.Now.Year.ToString & strFMonth & strFDay
            Return mstrFormattedNow
        Catch ex As Exception
            Throw ex
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try
    End Function
#End Region

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only one preview window is kept. Any earlier viewer is disposed before a new one is
        ' opened.
        If Not IsNothing(frmRptViewer) Then
            If Not frmRptViewer.IsDisposed Then
                frmRptViewer.Dispose()
            End If
        End If

        If Not mbsCertificateOfOrigins Is Nothing Then
            If Not mbsCertificateOfOrigins.Current Is Nothing Then

                Dim dciApp As New UC.CertificateOfOriginApproval
                dciApp.LoadRecord(CType(dgvCertificateOfOriginList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "COODCI")
                mobjCurrentCertificateOfOrigin = dciApp
                ' Sections that a certificate of origin does not carry are passed as new, empty
                ' objects. The report data is written before the viewer is created, and the viewer
                ' receives only the name "SUMMARY".
                NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentCertificateOfOrigin.CertificateOfOrigin.Header, _
                                                                    mobjCurrentCertificateOfOrigin.CertificateOfOrigin.HeaderRemarks, _
                                                                    New HeaderCustomsProcedureCodes, _
                                                                    mobjCurrentCertificateOfOrigin.CertificateOfOrigin.Certificate, _
                                                                    New Cargo, _
                                                                    New CargoTransportEquipments, _
                                                                    mobjCurrentCertificateOfOrigin.CertificateOfOrigin.Transports, _
                                                                    mobjCurrentCertificateOfOrigin.CertificateOfOrigin.Parties, _
                                                                    New Licences, _
                                                                    mobjCurrentCertificateOfOrigin.CertificateOfOrigin.SupportingDocRefs, _
                                                                    New Invoices, _
                                                                    mobjCurrentCertificateOfOrigin.CertificateOfOrigin.Items, _
                                                                    mobjCurrentCertificateOfOrigin.CertificateOfOrigin.Summary, _
                                                                    New UC.Permit)

                frmRptViewer = New frmReportViewer("SUMMARY")
                frmRptViewer.WindowState = FormWindowState.Maximized
                frmRptViewer.Show()

                ' The loaded record is dropped once the viewer is shown, so
                ' mobjCurrentCertificateOfOrigin does not keep it.
                mobjCurrentCertificateOfOrigin = Nothing
                dciApp = Nothing
                FlushMemory()
            Else
                MessageBox.Show("Please select Job Number from the list before previewing.")
            End If
        Else
            MessageBox.Show("Please select Job Number from the list before previewing.")
        End If
    End Sub


    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Try
            Dim cntRow As Integer = dgvCertificateOfOriginList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            Dim intRowIndex As Integer
            Dim strJobNumber As String
            Dim strMessageType As String

            If cntRow = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "Delete CertificateOfOrigin Approval Permit", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                If MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete CertificateOfOrigin Approval Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = cntRow

            ' Each selected row is loaded by the key in its first cell and then deleted on its
            ' own.
            For index As Integer = 0 To cntRow - 1
                intRowIndex = dgvCertificateOfOriginList.Rows.IndexOf(dgvCertificateOfOriginList.SelectedRows(index))
                strJobNumber = dgvCertificateOfOriginList.Rows(intRowIndex).Cells("Job_Number").FormattedValue.ToString
                strMessageType = dgvCertificateOfOriginList.Rows(intRowIndex).Cells("Message_Type").FormattedValue.ToString
                dgvCertificateOfOriginList.SelectedRows(index).Selected = True
                Dim objeDeclaration As New UC.CertificateOfOriginApproval
                objeDeclaration.LoadRecord(CType(dgvCertificateOfOriginList.Rows(intRowIndex).Cells(0).Value, String), mstrCRNumber, mstrUserID, "COODCI")
                objeDeclaration.Delete()
                'delete it from database
                objeDeclaration = Nothing

                Dim objRpt As New Reports
                ' The job number and message type were read from the row before the delete, so the
                ' audit entry still names the record, e.g. "Deleted COODCI References :
                ' <type>-<job>". One entry is written per deleted record.
                objRpt.Write_Audit_Trail(mstrCRNumber, mstrUserID, "COODCI", "Deleted COODCI References : " & strMessageType & "-" & strJobNumber)
                objRpt = Nothing
                ToolStripProgressBar1.PerformStep()
            Next
            'then refresh the binding navigator
            bnCertificateOfOriginList.Refresh()

            'Now Refesh the list
            dgvCertificateOfOriginList.Refresh()
            ' The folder shown is read again, which drops the deleted rows: the tree may have no
            ' node selected.
            tviewCertificateOfOrigin_Select(mstrCurrentNode)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem_Click : " & ex.Message & ". Error has been logged")
            ' ErrorDatabase always receives the exception. The extra CalnoRixExceptionEvent log is
            ' written only for users in the Administrator role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Exit Try
        Finally
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dateCurrent As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        ' Validating a date moves the tree selection back to the root node.
        tviewCertificateOfOrigin.SelectedNode = tviewCertificateOfOrigin.Nodes(0)
        Try
            If Not dateCurrent.Value Is Nothing Then
                mdteDateFrom = dateCurrent.Value
            Else
                ' An empty picker is stored as CalnoRixConstant.MinDate rather than Nothing.
                mdteDateFrom = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dateCurrent As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        tviewCertificateOfOrigin.SelectedNode = tviewCertificateOfOrigin.Nodes(0)
        Try
            If Not dateCurrent.Value Is Nothing Then
                mdteDateTo = dateCurrent.Value
            Else
                ' An empty picker is stored as CalnoRixConstant.MinDate rather than Nothing.
                mdteDateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim datePicker As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            ' Keeps the range ordered: the To picker cannot go earlier than the From date.
            If Not datePicker.Value Is Nothing Then
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = datePicker.Value
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRixConstant.MinDate
            End If
            ' The list is reloaded only after it has first been loaded, and only under the
            ' "COODCI" or "Received" nodes. Both reload the "Received" view.
            If mbolListLoaded = True Then
                Select Case mstrCurrentNode
                    Case "COODCI"
                        tviewCertificateOfOrigin_Select("Received")
                    Case "Received", "COODCI"
                        tviewCertificateOfOrigin_Select("Received")
                    Case Else
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim datePicker As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            ' Keeps the range ordered: the From picker cannot go later than the To date.
            If Not datePicker.Value Is Nothing Then
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = datePicker.Value
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate
            End If
            If mbolListLoaded = True Then
                Select Case mstrCurrentNode
                    Case "COODCI"
                        tviewCertificateOfOrigin_Select("Received")
                    Case "Received", "COODCI"
                        tviewCertificateOfOrigin_Select("Received")
                    Case Else
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub tviewCertificateOfOrigin_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        mbolCertificateOfOriginApprovalClicked = True
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The flag is consumed once and the timer is turned off on every tick, so each click or
        ' delete causes one reload at most. SelectedNode is read on the tick rather than in the
        ' click handler, after the tree has finished handling the click.
        If mbolCertificateOfOriginApprovalClicked = True Then
            mbolCertificateOfOriginApprovalClicked = False
            If Not tviewCertificateOfOrigin.SelectedNode Is Nothing Then
                tviewCertificateOfOrigin_Select(tviewCertificateOfOrigin.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Row As Integer = 0 To dgvCertificateOfOriginList.Rows.Count - 1
            dgvCertificateOfOriginList.Rows(Row).Selected = True
        Next
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim iRowCtr As Integer = 0
        Dim bFound As Boolean = False
        Dim iCurrentRow As Integer = -1
        Try
            mSearchFoundRowCount = 0
            ' The upper bound is the row count. Matches are stored from slot 1 onwards, because
            ' mSearchRowIndex is incremented before each store.
            ReDim mSearchFoundIndex(dgvCertificateOfOriginList.Rows.Count)
            ' An empty search text clears the search state and reloads the full list.
            If Len(tspFind.Text.ToString) > 0 Then
                If mstrSearchOldValue Is Nothing Or Len(mstrSearchOldValue) = 0 Then
                    mstrSearchOldValue = tspFind.Text
                    Array.Clear(mSearchFoundIndex, 0, dgvCertificateOfOriginList.Rows.Count) 'Clear Array as this is new value for search
                End If
                ' CompareTo only returns values below zero, zero or one, so this block runs on
                ' every non-empty search. Each search reloads the list and restarts the match list
                ' and the Find Next position.
                If (mstrSearchOldValue.CompareTo(tspFind.Text) = 1 Or mstrSearchOldValue.CompareTo(tspFind.Text) < 0) Or mstrSearchOldValue.CompareTo(tspFind.Text) = 0 Then
                    Call All_Load_List_Choices()
                    mSearchRowIndex = 0 'set it as 0 as this is a new search
                    mIntCounter = 0
                    Array.Clear(mSearchFoundIndex, 0, dgvCertificateOfOriginList.Rows.Count) 'Clear Array as this is new value for search
                End If
                While iRowCtr < dgvCertificateOfOriginList.Rows.Count
                    dgvCertificateOfOriginList.Rows(iRowCtr).DefaultCellStyle.BackColor = System.Drawing.Color.White
                    Dim iColCtr As Integer = 0
                    While iColCtr < dgvCertificateOfOriginList.Rows(iRowCtr).Cells.Count
                        Dim dgvCell As DataGridViewCell = dgvCertificateOfOriginList.Rows(iRowCtr).Cells(iColCtr)
                        If dgvCell.Value IsNot System.DBNull.Value Then
                            If dgvCell.Value Is Nothing Then
                                Debug.Print("")
                            Else
                                ' The match is a case-sensitive substring test against each cell's
                                ' text. DBNull and Nothing cells are skipped.
                                If dgvCell.Value.ToString.Contains(tspFind.Text) Then
                                    dgvCell.Style.BackColor = Color.BurlyWood
                                    bFound = True
                                    dgvCertificateOfOriginList.CurrentCell = dgvCertificateOfOriginList.Rows(iRowCtr).Cells(iColCtr)
                                    dgvCertificateOfOriginList.CurrentCell.Selected = True
                                    'check if row has been already searched
                                    If iCurrentRow <> iRowCtr Then
                                        mSearchRowIndex += 1
                                        mSearchFoundIndex(mSearchRowIndex) = iRowCtr
                                        mSearchFoundRowCount += 1
                                    End If
                                    iCurrentRow = iRowCtr
                                End If
                            End If
                        End If
                        ' Only the increment has an effect; the Math.Min result is discarded, so
                        ' this is iColCtr += 1.
                        System.Math.Min(System.Threading.Interlocked.Increment(iColCtr), iColCtr - 1)
                    End While
                    System.Math.Min(System.Threading.Interlocked.Increment(iRowCtr), iRowCtr - 1)
                End While
                If bFound = False Then
                    mSearchFoundRowCount = 0
                    mIntCounter = 0
                    mstrSearchOldValue = ""
                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                mSearchFoundRowCount = 0
                mIntCounter = 0
                mstrSearchOldValue = ""
                MessageBox.Show("Search text not found!", "Search")
                Call All_Load_List_Choices()
            End If
            lblTotalMatch.Text = "There were " & mSearchFoundRowCount & " record(s) found."
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at btnSearch_Click : " & ex.Message & ". Error has been logged")
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            mIntCounter += 1
            Dim rRowIndex As Integer = mSearchFoundIndex(mIntCounter)
            mbsCertificateOfOrigins.Position = rRowIndex
            ' mSearchFoundRowCount counts the matches left to visit. When it reaches zero the
            ' cycle starts again from the first slot, so Find Next keeps looping through the
            ' matches.
            mSearchFoundRowCount = mSearchFoundRowCount - 1
            If mSearchFoundRowCount = 0 Then
                mIntCounter = 0
                mSearchFoundRowCount = mSearchRowIndex
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvCertificateOfOriginList_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCertificateOfOriginList.CellMouseClick
        ' Clicks on a column header (row -1) or a row header (column -1) are ignored, because
        ' Item(-1, …) would throw.
        If e.RowIndex = -1 Then
            Exit Sub
        End If
        If e.ColumnIndex = -1 Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            'update row selection
            dgvCertificateOfOriginList.CurrentCell = dgvCertificateOfOriginList.Item(e.ColumnIndex, e.RowIndex)
            ' Make sure the clicked row/cell is selected   
            dgvCertificateOfOriginList.CurrentCell.Selected = True

            ' Get the necessary location information for the ContextMenuStrip to display  
            Dim l As Point = dgvCertificateOfOriginList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            ' e.X and e.Y are relative to the clicked cell. Adding the cell's origin gives grid
            ' coordinates for the menu.
            l.X = l.X + e.X
            l.Y = l.Y + e.Y
            ' Display the ContextMenuStrip  
            ContextMenuStrip1.Show(dgvCertificateOfOriginList, l)
        End If
    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        PrintPreviewToolStripMenuItem_Click(PrintPreviewToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicate.Click
        DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub LoadLastSavedColumns()
        'Load saved columns
        Dim intColIndex As Integer
        Dim strRead As System.Collections.Specialized.StringCollection
        Dim strColumnList() As String
        Dim strColumn As String
        Dim SplitValue() As String
        Dim ColumnIndex As Integer

        Try
            If Not My.Settings.DataGridViewFormColumnName Is Nothing Then
                strRead = My.Settings.DataGridViewFormColumnName
                ReDim strColumnList(strRead.Count - 1)
                strRead.CopyTo(strColumnList, 0)
                ' Each entry starts with the display index padded by "D2", so a plain string sort
                ' orders the entries by display index: "02" sorts before "10", whereas "2" would
                ' sort after "10". Applying the indices in ascending order makes each column land
                ' where it was saved. This holds only while there are fewer than 100 columns.
                System.Array.Sort(strColumnList)

                For ColumnIndex = 0 To strColumnList.Length - 1
                    strColumn = strColumnList(ColumnIndex)
                    ' The entry fields are DisplayIndex, Name, Width, Visible and position in the
                    ' Columns collection. They must stay in the order written by SaveViewColumns
                    ' and frmCCPExplorer_FormClosing. A column name must not contain a comma, or
                    ' the fields shift.
                    SplitValue = strColumn.Split(","c)
                    ' Field 4 is the column's position in the Columns collection when it was
                    ' saved, so the saved layout only fits a grid with the same columns in the
                    ' same order.
                    intColIndex = Integer.Parse(SplitValue(4))
                    dgvCertificateOfOriginList.Columns.Item(intColIndex).DisplayIndex = Integer.Parse(SplitValue(0))
                    dgvCertificateOfOriginList.Columns.Item(intColIndex).Name = SplitValue(1).ToString
                    dgvCertificateOfOriginList.Columns.Item(intColIndex).Width = Integer.Parse(SplitValue(2))
                    dgvCertificateOfOriginList.Columns.Item(intColIndex).Visible = Boolean.Parse(SplitValue(3))
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim column As DataGridViewColumn
        Dim strColumnList As System.Collections.Specialized.StringCollection
        Dim Index As Integer

        Try
            strColumnList = New System.Collections.Specialized.StringCollection
            Index = 0
            For Each column In dgvCertificateOfOriginList.Columns
                ' This format must match SaveViewColumns and the parsing in LoadLastSavedColumns.
                strColumnList.Add(String.Format("{0},{1},{2},{3},{4}", column.DisplayIndex.ToString("D2"), column.Name.ToString, column.Width, column.Visible, Index))
                Index += 1
            Next
            My.Settings.DataGridViewFormColumnName = strColumnList
            My.Settings.Save()
        Catch ex As System.Configuration.ConfigurationException
            ' Deleting the user settings file and reloading falls back to the default settings.
            ' Choosing No leaves the file as it is. The form closes either way, because closing is
            ' never cancelled here.
            Dim strFilename As String = ex.Filename.ToString
            If MessageBox.Show("COODEC/COODCI - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. COODEC/COODCI - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(strFilename)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            ' The grid layout is saved again when the form closes, so the layout showing at that
            ' point replaces these defaults.
            My.Settings.Reset()
        Catch ex As System.Configuration.ConfigurationException
            Dim strFilename As String = ex.Filename.ToString
            If MessageBox.Show("COODEC/COODCI - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. COODEC/COODCI - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(strFilename)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    Public Sub SaveViewColumns()
        Dim column As DataGridViewColumn
        Dim strColumnList As System.Collections.Specialized.StringCollection
        Dim Index As Integer
        Try
            strColumnList = New System.Collections.Specialized.StringCollection
            Index = 0
            For Each column In dgvCertificateOfOriginList.Columns
                ' This format must match frmCCPExplorer_FormClosing and the parsing in
                ' LoadLastSavedColumns.
                strColumnList.Add(String.Format("{0},{1},{2},{3},{4}", column.DisplayIndex.ToString("D2"), column.Name.ToString, column.Width, column.Visible, Index))
                Index += 1
            Next
            My.Settings.DataGridViewFormColumnName = strColumnList
            My.Settings.Save()
        Catch ex As System.Configuration.ConfigurationException
            Dim strFilename As String = ex.Filename.ToString
            If MessageBox.Show("COODEC/COODCI - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. COODEC/COODCI - Explorer must reset your user settings in order to continue." & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = System.Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(strFilename)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Forces a full collection. SetProcessWorkingSetSize with -1, -1 then trims the working set of
    ''' this process and of every process named "TradeConnect". Failures are ignored.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
                Dim p As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                For Each pr As Process In p
                    SetProcessWorkingSetSize(pr.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception
            ' Discard
        End Try
    End Sub

    Private Sub dgvCertificateOfOriginList_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCertificateOfOriginList.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Get the necessary location information for the ContextMenuStrip to display  
            Dim l As Point = dgvCertificateOfOriginList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            l.X = l.X + e.X
            l.Y = l.Y + e.Y
            ' Display the ContextMenuStrip  
            Me.CmnuColumns.Show(dgvCertificateOfOriginList, l)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        ' Keeps the two sort buttons mutually exclusive. If neither button is checked after the
        ' click, nothing is sorted.
        If tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = False
        ElseIf tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If

        If dgvCertificateOfOriginList.CurrentCell Is Nothing Then
            Exit Sub
        End If
        dgvCertificateOfOriginList.CurrentCell = dgvCertificateOfOriginList.Item(dgvCertificateOfOriginList.CurrentCell.ColumnIndex, dgvCertificateOfOriginList.CurrentCell.RowIndex)
        Dim selectedAscColumn As DataGridViewColumn = dgvCertificateOfOriginList.Columns(dgvCertificateOfOriginList.CurrentCell.ColumnIndex)

        Dim OldSelectedColumn As DataGridViewColumn
        If Not selectedAscColumn Is Nothing Then
            OldSelectedColumn = selectedAscColumn
        Else
            OldSelectedColumn = Nothing
        End If

        Dim newAscColumn As DataGridViewColumn = selectedAscColumn

        Dim newOrder As System.ComponentModel.ListSortDirection
        If Not newAscColumn Is Nothing Then
            ' The sort order is always ascending  
            If newAscColumn Is OldSelectedColumn AndAlso _
               dgvCertificateOfOriginList.SortOrder = SortOrder.Ascending Then
                newOrder = System.ComponentModel.ListSortDirection.Ascending
            Else
                newOrder = System.ComponentModel.ListSortDirection.Ascending
                ' Remove the sort glyph of the old column  
                newAscColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            newOrder = System.ComponentModel.ListSortDirection.Ascending
        End If

        ' Sort the column first using the new Sort method, this will reset  
        'the column.HeaderCell.SortGlyphDirection to SortOrder.None  
        If OldSelectedColumn Is Nothing Then
        Else
            dgvCertificateOfOriginList.Sort(OldSelectedColumn, newOrder)

            ' Set SortGlyphDirection of the new column for display   
            '(must be after Sort)   
            If newOrder = System.ComponentModel.ListSortDirection.Ascending Then
                OldSelectedColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            End If
        End If
    End Sub
End Class
