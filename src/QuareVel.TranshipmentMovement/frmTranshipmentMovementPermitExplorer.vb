Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Reports.StandardFormReports
Imports CreateXML.NewTradeNetDeclarationXML
Imports System.Configuration
Imports System.Data.SqlClient
Imports TradEConnectDC.ErrorDatabase
Imports CalnoRix.Reports

Partial Public Class frmTranshipmentMovementPermitExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents tviewTranshipment As System.Windows.Forms.TreeView

    Private WithEvents frmRptViewer As CalnoRix.Windows.Control.Base.frmReportViewer
    Private WithEvents mbsTranshipmentMovements As System.Windows.Forms.BindingSource

    Private mobjCurrentTranshipment As UC.TranshipmentMovement

    Private Icnt As Integer
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrCurrentNode As String
    Private mobjAccount As TradEConnectUC.Account
    Private clExc As CalnoRix.Utilities.CalnoRixException
    Private mdteDateFrom As Date
    Private mdteDateTo As Date
    Private mbolTranshipmentPermitClicked As Boolean
    Private strOriginalJobRef As String
    Private mbolContinueDuplicate As Boolean
    Private strOldValue As String
    Private FoundIndex() As Integer
    Private rowIndex As Integer
    Private IntCounter As Integer
    Private mTotRowCount As Integer
    Private mintDuplicatePosition As Integer

    Private mbolLoaded As Boolean
    ''' <summary>
    ''' Duplicates the selected declaration under a new job number. When the user answers Yes, it
    ''' calls itself again for the same source. The flag keeps the job number and list position from
    ''' the first pass through every pass that follows.
    ''' </summary>
    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DuplicateToolStripMenuItem.Click, mnuDuplicate.Click
        Dim currentJobRef As String = ""
        Dim JobReference As String = ""
        Dim intRowCnt As Integer = 0
        Try
            If Not mbsTranshipmentMovements.Current Is Nothing Then
                Dim objCurrentTranshipment As New UC.TranshipmentMovement
                ' Needs at least one selected grid row, and the job number must be in the first
                ' cell. With no selected row this throws and the handler below reports it.
                objCurrentTranshipment.LoadRecord(CType(Me.dgvTranshipmentMovementList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "TNPPMT")
                mobjCurrentTranshipment = objCurrentTranshipment
                JobReference = mobjCurrentTranshipment.Header.JobNumber

                If mobjAccount Is Nothing Then
                    mobjAccount = New TradEConnectUC.Account(Me.tsStatusUserID.Text)
                    mobjAccount.LoadRecord()
                End If

                ' Only the first pass records the source. Later passes keep the original job
                ' number for the prompt and the position to return to.
                If Not mbolContinueDuplicate Then
                    strOriginalJobRef = JobReference
                    mintDuplicatePosition = mbsTranshipmentMovements.Position
                End If
                ' An account with no sequence mailbox type cannot produce job numbers. Stop before
                ' any sequence value is used.
                If mobjAccount IsNot Nothing Then
                    If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                        clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                        Throw clExc
                    End If
                End If

                ' This takes a sequence number and stores it before the encoding form opens. The
                ' number is used up even if the user does not save the copy.
                currentJobRef = CreateNewJobNumber()

                Dim newTranshipmentMovementPermit As UC.TranshipmentMovement
                newTranshipmentMovementPermit = mobjCurrentTranshipment.DuplicateRecord(currentJobRef, mstrCRNumber, mstrUserID)
                ' The copy's message reference is set to the source job number.
                newTranshipmentMovementPermit.Header.MessageReference = JobReference
                ' The received date is reset to MinDate() so the copy does not carry the source's
                ' receipt date.
                newTranshipmentMovementPermit.TradeNetMessage.DateReceived = MinDate()

                If newTranshipmentMovementPermit.CargoTransportEquipments.Count <> 0 Then
                    For intRowCnt = 0 To CType(newTranshipmentMovementPermit.CargoTransportEquipments.Count - 1, Integer)
                        ' Size/type code is cleared on every equipment line of the copy.
                        newTranshipmentMovementPermit.CargoTransportEquipments(intRowCnt).SizeTypeCode = String.Empty
                    Next
                End If

                Dim frmTranshipmentMovementPermitEncoding As New frmTranshipmentMovementDeclaration(newTranshipmentMovementPermit)
                frmTranshipmentMovementPermitEncoding.RecordType = "New"
                frmTranshipmentMovementPermitEncoding.CRNumber = Me.tsStatusCRNumber.Text
                frmTranshipmentMovementPermitEncoding.UserID = Me.tsStatusUserID.Text
                frmTranshipmentMovementPermitEncoding.MailboxID = Me.tsStatusMailboxID.Text
                frmTranshipmentMovementPermitEncoding.Bind_Controls()
                ' Modal: the audit trail and the repeat prompt follow only after the form closes,
                ' whatever the user did in it.
                frmTranshipmentMovementPermitEncoding.ShowDialog()

                Dim objReport As CalnoRix.Reports.Reports
                objReport = New CalnoRix.Reports.Reports

                ' Two audit lines are written: the source job number and the new job number.
                objReport.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "TNPPMT", "Selected TNPPMT References : " & JobReference)
                objReport.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "TNPPMT", "Duplicate TNPPMT Declaration : " & currentJobRef)

                objReport = Nothing

                If MessageBox.Show("Do you want to continue duplicating same Job Number : " + strOriginalJobRef + "?", "Duplicate", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    mbolContinueDuplicate = True

                    'TNPPMT duplicates
                    mbsTranshipmentMovements.Position = mintDuplicatePosition

                    objCurrentTranshipment = Nothing
                    mobjAccount = Nothing
                    mobjCurrentTranshipment = Nothing
                    newTranshipmentMovementPermit = Nothing
                    frmTranshipmentMovementPermitEncoding.Dispose()
                    FlushMemory()

                    ' Each Yes adds one nested call. The reset of the flag, job number and
                    ' position below runs as each call returns.
                    DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)

                Else
                    objCurrentTranshipment = Nothing
                    mobjAccount = Nothing
                    mobjCurrentTranshipment = Nothing
                    newTranshipmentMovementPermit = Nothing
                    frmTranshipmentMovementPermitEncoding.Dispose()
                    FlushMemory()
                End If

                ' Clears the repeat state so the next menu click starts a new duplicate cycle.
                strOriginalJobRef = ""
                mintDuplicatePosition = 0
                mbolContinueDuplicate = False
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            System.Windows.Forms.MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click: " + ex.Message + ". Error has been logged")
            ' Every error is logged. Administrators also get the extra LogNoPrompt record.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a 12-character job number from the date (yyyyMMdd, 8 characters) and a 4-digit daily
    ''' sequence. For example, sequence 7 becomes "0007" after the date. A sequence of 5 or more
    ''' digits matches no Case, so only the 8-character date remains and the length check below
    ''' throws.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Dim objSeqNum As TradEConnectUC.SequenceNumber
        Dim currentJobRef As String = ""
        Dim sequence As Integer = 0
        Dim newSeqNum As String = ""
        Dim sequenceDate As String = ""
        Dim clExc As CalnoRix.Utilities.CalnoRixException

        Try
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw clExc
                End If
            End If
            objSeqNum = New TradEConnectUC.SequenceNumber(Me.tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)
            objSeqNum.LoadRecord()

            ' The sequence restarts each day. If the stored date is today, the next number is the
            ' last one plus 1. Otherwise the stored date is moved to today and numbering starts
            ' again at PermitStartSequence.
            If objSeqNum.PermitSequenceDate = System.DateTime.Now.Date Then
                sequence = objSeqNum.PermitSequence + 1
            Else
                objSeqNum.PermitSequenceDate = System.DateTime.Now.Date
                sequence = objSeqNum.PermitStartSequence
            End If

            If sequence > objSeqNum.PermitEndSequence Then
                clExc = New CalnoRix.Utilities.CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw clExc
            End If

            sequenceDate = StringFormatDateNow()
            Select Case Len(sequence.ToString)
                Case 1
                    newSeqNum = "000" & sequence.ToString
                Case 2
                    newSeqNum = "00" & sequence.ToString
                Case 3
                    newSeqNum = "0" & sequence.ToString
                Case 4
                    newSeqNum = sequence.ToString
            End Select

            currentJobRef = sequenceDate & newSeqNum

            If Len(currentJobRef.Trim) <> 12 Then
                clExc = New CalnoRix.Utilities.CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw clExc
            End If

            ' The sequence is stored only after the length check passes, so a rejected job number
            ' does not use up a value. The new date set above is saved by this same Update.
            objSeqNum.PermitSequence = sequence
            objSeqNum.Update()
        Catch ex As Exception
            Throw ex
        Finally
            objSeqNum = Nothing
            sequence = Nothing
            newSeqNum = Nothing
            sequenceDate = Nothing
            clExc = Nothing
        End Try

        Return currentJobRef
    End Function

    ''' <summary>
    ''' Returns today as yyyyMMdd with month and day zero-padded, so 3 becomes "03" and 9 becomes
    ''' "09". This keeps the date part at 8 characters.
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim dateNow As String = ""
        Dim Month As String = ""
        Dim Day As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Try
            Month = System.DateTime.Now.Month.ToString
            Day = System.DateTime.Now.Day.ToString
            If Len(Month) = 1 Then
                strMonth = "0" & Month
            Else
                strMonth = Month
            End If

            If Len(Day) = 1 Then
                strDay = "0" & Day
            Else
                strDay = Day
            End If

            dateNow = System.DateTime.Now.Year.ToString & strMonth & strDay
        Catch ex As Exception
            Throw ex
        Finally
            Month = Nothing
            Day = Nothing
        End Try

        Return dateNow
    End Function

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        Try
            ' Any earlier report viewer is disposed so only one preview is open.
            If Not IsNothing(frmRptViewer) Then
                If Not frmRptViewer.IsDisposed Then
                    frmRptViewer.Dispose()
                End If
            End If
            If Not mbsTranshipmentMovements Is Nothing Then
                If Not mbsTranshipmentMovements.Current Is Nothing Then
                    Dim objCurrentTranshipment As New UC.TranshipmentMovement
                    objCurrentTranshipment.LoadRecord(CType(Me.dgvTranshipmentMovementList.SelectedRows(0).Cells(0).Value, String), mstrCRNumber, mstrUserID, "TNPPMT")
                    mobjCurrentTranshipment = objCurrentTranshipment

                    ' Certificate, invoices and permit are passed as new empty objects. Only the
                    ' fields loaded from this declaration fill the report.
                    WriteNewTradeNetDeclarationReport(mobjCurrentTranshipment.Header, mobjCurrentTranshipment.HeaderRemarks, _
                                                        mobjCurrentTranshipment.HeaderCustomsProcedureCodes, New UC.Certificate, mobjCurrentTranshipment.Cargo, _
                                                        mobjCurrentTranshipment.CargoTransportEquipments, mobjCurrentTranshipment.Transports, mobjCurrentTranshipment.Parties, _
                                                        mobjCurrentTranshipment.Licences, mobjCurrentTranshipment.SupportingDocRefs, New UC.Invoices, _
                                                        mobjCurrentTranshipment.Items, mobjCurrentTranshipment.Summary, New UC.Permit)

                    frmRptViewer = New frmReportViewer("SUMMARY")
                    frmRptViewer.WindowState = FormWindowState.Maximized
                    frmRptViewer.Show()
                    objCurrentTranshipment = Nothing
                    mobjCurrentTranshipment = Nothing
                Else
                    MessageBox.Show("Please kindly select from the list before previewing.")
                End If
            Else
                MessageBox.Show("Please kindly select from the list before previewing.")
            End If
        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Dim lngResult As Integer = 0
        Dim strVendorDBtype As String = CalnoRixRegReader.getDatabaseType
        Dim strConnection As String = CalnoRixRegReader.getConnString(strVendorDBtype, "")
        Dim strJobReference As String = ""
        Dim strTradeOrderNumber As String = ""
        Dim lngRowIndex As Integer
        Try
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(Me.tsStatusUserID.Text)
                mobjAccount.LoadRecord()
            End If

            ' Answering No leaves before anything is deleted.
            lngResult = MessageBox.Show("Do you want to delete Selected Job Number(s)?", "Delete Transhipment Movement Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            If lngResult = DialogResult.No Then Exit Sub
            Dim rowCount As Integer = Me.dgvTranshipmentMovementList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            ' The loop count is taken before deleting, from the selection at that moment.
            For Icnt = 0 To rowCount - 1
                lngRowIndex = dgvTranshipmentMovementList.Rows.IndexOf(dgvTranshipmentMovementList.SelectedRows(Icnt))

                strJobReference = Me.dgvTranshipmentMovementList.Rows(lngRowIndex).Cells(CType(0, Integer)).FormattedValue.ToString
                strTradeOrderNumber = Me.dgvTranshipmentMovementList.Rows(lngRowIndex).Cells(CType(0, Integer)).FormattedValue.ToString

                Me.dgvTranshipmentMovementList.SelectedRows(Icnt).Selected = True

                Dim objCurrentTranshipment As New UC.TranshipmentMovement
                objCurrentTranshipment.LoadRecord(strTradeOrderNumber, mstrCRNumber, mstrUserID, "TNPPMT")
                objCurrentTranshipment.Delete()

                Dim objReport As CalnoRix.Reports.Reports
                objReport = New CalnoRix.Reports.Reports

                ' One audit line per deleted declaration.
                objReport.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "TNPPMT", "Deleted TNPPMT References : " & strJobReference & "-" & strTradeOrderNumber)

                objReport = Nothing

            Next
            bnTranshipmentMovementList.Refresh()
            dgvTranshipmentMovementList.Refresh()

            ' The folder shown is read again: the tree may have no node selected.
            tviewTranshipmentPmt_Select(mstrCurrentNode)

        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            LogException(ex)
        End Try

    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim objTxt As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            ' Setting the other picker's limit keeps From no later than To.
            If Not objTxt.Value Is Nothing Then
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = CDate(objTxt.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                ' An empty picker is stored as MinDate().
                mdteDateFrom = MinDate()
            End If
            ' Reloads only after the form has loaded. Setting picker values during start-up does
            ' not trigger a list query.
            If mbolLoaded Then
                Select Case mstrCurrentNode
                    Case "TNPPMT"
                        tviewTranshipmentPmt_Select("Received")
                    Case "Received", "TNPPMT"
                        tviewTranshipmentPmt_Select("Received")
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim objTxt As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        ' Selects the root node of the tree after the date is edited.
        Me.tviewTranshipment.SelectedNode = Me.tviewTranshipment.Nodes(0)
        Try
            If Not objTxt.Value Is Nothing Then
                mdteDateFrom = CDate(objTxt.Value)
            Else
                mdteDateFrom = MinDate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim objTxt As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            ' Setting the other picker's limit keeps To no earlier than From.
            If Not objTxt.Value Is Nothing Then
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = CDate(objTxt.Value)
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = MinDate()
            End If
            If mbolLoaded Then
                Select Case mstrCurrentNode
                    Case "TNPPMT"
                        tviewTranshipmentPmt_Select("Received")
                    Case "Received", "TNPPMT"
                        tviewTranshipmentPmt_Select("Received")
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim objTxt As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)

        Me.tviewTranshipment.SelectedNode = Me.tviewTranshipment.Nodes(0)
        Try
            If Not objTxt.Value Is Nothing Then
                Me.mdteDateTo = CDate(objTxt.Value)
            Else
                mdteDateTo = MinDate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only sets a flag and starts the timer. The reload runs on the next tick, outside the click
    ''' event.
    ''' </summary>
    Private Sub tviewTranshipment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewTranshipment.Click
        mbolTranshipmentPermitClicked = True
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' One-shot: the flag is cleared before reloading, and the timer is always disabled, so each
    ''' click reloads at most once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mbolTranshipmentPermitClicked Then
            mbolTranshipmentPermitClicked = False
            If Me.tviewTranshipment.SelectedNode Is Nothing = False Then
                tviewTranshipmentPmt_Select(Me.tviewTranshipment.SelectedNode.Text)
            End If
        End If
        Me.Timer1.Enabled = False
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Icnt = 0 To Me.dgvTranshipmentMovementList.Rows.Count - 1
            Me.dgvTranshipmentMovementList.Rows(Icnt).Selected = True
        Next
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim rowCnt As Integer = 0
        Dim cellCnt As Integer = 0
        Dim bolIsFound As Boolean = False

        mTotRowCount = 0
        Dim intLastFoundRow As Integer = -1

        Try
            ' ReDim takes an upper bound, so this gives Rows.Count + 1 slots. Matches are stored
            ' from index 1 because rowIndex is incremented before each store.
            ReDim FoundIndex(Me.dgvTranshipmentMovementList.Rows.Count)
            If Len(Me.tspFind.Text.ToString) > 0 Then

                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = Me.tspFind.Text
                    Array.Clear(FoundIndex, 0, dgvTranshipmentMovementList.Rows.Count)
                End If

                ' All three comparisons together cover every CompareTo result. So each search
                ' reloads the list and restarts the match counters.
                If strOldValue.CompareTo(Me.tspFind.Text) = 1 Or strOldValue.CompareTo(Me.tspFind.Text) < 0 Or strOldValue.CompareTo(Me.tspFind.Text) = 0 Then
                    All_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, dgvTranshipmentMovementList.Rows.Count)
                End If

                While rowCnt < Me.dgvTranshipmentMovementList.Rows.Count
                    Me.dgvTranshipmentMovementList.Rows(rowCnt).DefaultCellStyle.BackColor = Color.White
                    cellCnt = 0
                    While cellCnt < Me.dgvTranshipmentMovementList.Rows(rowCnt).Cells.Count
                        Dim cellValue As DataGridViewCell
                        cellValue = Me.dgvTranshipmentMovementList.Rows(rowCnt).Cells(cellCnt)
                        If cellValue.Value IsNot DBNull.Value Then
                            If cellValue.Value IsNot Nothing Then
                                ' Contains is a case-sensitive substring match against each cell's
                                ' text.
                                If cellValue.Value.ToString.Contains(Me.tspFind.Text) Then
                                    cellValue.Style.BackColor = Color.BurlyWood

                                    bolIsFound = True

                                    Me.dgvTranshipmentMovementList.CurrentCell = Me.dgvTranshipmentMovementList.Rows(rowCnt).Cells(cellCnt)
                                    Me.dgvTranshipmentMovementList.CurrentCell.Selected = True

                                    ' intLastFoundRow holds the last matching row. A row is added again only
                                    ' when it differs from that row, so several matching cells in
                                    ' one row count once.
                                    If intLastFoundRow <> rowCnt Then
                                        rowIndex = rowIndex + 1
                                        FoundIndex(rowIndex) = rowCnt
                                        mTotRowCount = mTotRowCount + 1
                                    End If
                                    intLastFoundRow = rowCnt
                                End If
                            End If
                        End If
                        cellCnt += 1
                    End While

                    rowCnt += 1
                End While

                If bolIsFound = False Then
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
    ''' Steps the binding through the stored match rows in order. When the remaining count reaches
    ''' 0, the counter wraps back to the start of the list.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            IntCounter = IntCounter + 1
            Dim index As Integer = FoundIndex(IntCounter)
            mbsTranshipmentMovements.Position = index

            mTotRowCount = mTotRowCount - 1

            If mTotRowCount = 0 Then
                IntCounter = 0

                mTotRowCount = rowIndex
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' FoundIndex must hold at least 2001 elements. After the loop i is 2000, and that element is
    ''' read and returned.
    ''' </summary>
    Public Function InitializeArray() As Integer
        Dim i As Integer = 0
        For i = 0 To 1999 Step 1
            FoundIndex(i) = 0
        Next i
        Return FoundIndex(i)
    End Function
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub dgvTranshipmentMovementList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvTranshipmentMovementList.CellMouseClick

        ' Header clicks report index -1 and are ignored.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click makes the clicked cell current, so context-menu actions apply to that
            ' row.
            Me.dgvTranshipmentMovementList.CurrentCell = Me.dgvTranshipmentMovementList(e.ColumnIndex, e.RowIndex)
            Me.dgvTranshipmentMovementList.CurrentCell.Selected = True

            ' e.X and e.Y are relative to the cell. Adding them to the cell's location places the
            ' menu at the pointer.
            Dim location As Point = dgvTranshipmentMovementList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            location.X += e.X
            location.Y += e.Y
            Me.ContextMenuStrip1.Show(dgvTranshipmentMovementList, location)
        End If
    End Sub

    ''' <summary>
    ''' Each saved entry is "displayIndex,name,width,visible,originalIndex", as written in
    ''' FormClosing. Column names must not contain commas or the split misaligns the fields.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        Try
            If Not My.Settings.DataGridViewFormColumnName Is Nothing Then
                Dim objCollection As System.Collections.Specialized.StringCollection = My.Settings.DataGridViewFormColumnName
                Dim columnArray As String() = New String(objCollection.Count - 1) {}

                objCollection.CopyTo(columnArray, 0)
                ' Sorts as strings. The display index is written with two digits, so "02" sorts
                ' before "10" and display indexes are applied in ascending order.
                System.Array.Sort(Of String)(columnArray)

                Dim ColumnSize As String()
                Dim intCnt As Integer = 0

                For intCnt = 0 To columnArray.Length - 1
                    ColumnSize = columnArray(intCnt).Split(","c)

                    ' The fifth field is the column's position in the Columns collection. It picks
                    ' the column, independent of its display order.
                    Dim originalIndex As Integer = Int32.Parse(ColumnSize(4))

                    Me.dgvTranshipmentMovementList.Columns(originalIndex).DisplayIndex = Int32.Parse(ColumnSize(0))
                    Me.dgvTranshipmentMovementList.Columns(originalIndex).Name = ColumnSize(1).ToString

                    Me.dgvTranshipmentMovementList.Columns(originalIndex).Width = Int32.Parse(ColumnSize(2))
                    Me.dgvTranshipmentMovementList.Columns(originalIndex).Visible = Boolean.Parse(ColumnSize(3))
                Next

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim intIndex As Integer
        Dim Colsize As Windows.Forms.DataGridViewColumn
        Dim objCollection As Specialized.StringCollection
        Dim ex As System.Configuration.ConfigurationException

        Try
            objCollection = New Specialized.StringCollection()

            intIndex = 0

            For Each Colsize In Me.dgvTranshipmentMovementList.Columns
                ' "D2" pads the display index to two digits so the string sort on load keeps
                ' numeric order.
                objCollection.Add(String.Format("{0},{1},{2},{3},{4}", Colsize.DisplayIndex.ToString("D2"), Colsize.Name.ToString(), Colsize.Width, Colsize.Visible, intIndex))
                intIndex += 1
            Next

            My.Settings.DataGridViewFormColumnName = objCollection

            My.Settings.Save()

        Catch ex
            ' A ConfigurationException gives the path of the settings file that failed. Answering
            ' Yes deletes that file and reloads the defaults.
            Dim filename As String = ex.Filename.ToString()
            If MessageBox.Show("TNPDEC/TNPPMT - Explorer has detected that your user settings file has become corrupted." +
            "This may be due to a crash or improper exiting of the program. TNPDEC/TNPPMT - Explorer must reset your user " +
            "settings in order to continue." + ControlChars.CrLf + ControlChars.CrLf +
            "Click Yes to reset your user settings and continue." + ControlChars.CrLf + ControlChars.CrLf +
            "Click No if you wish to attempt manual repair or to rescue information before proceeding.",
            "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                IO.File.Delete(filename)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            ' Resets every user setting to its default, including the saved column layout.
            My.Settings.Reset()
        Catch ex As System.Configuration.ConfigurationException
            Dim filename As String = ex.Filename.ToString()

            If MessageBox.Show("TNPDEC/TNPPMT - Explorer has detected that your user settings file has become corrupted." +
                    "This may be due to a crash or improper exiting of the program. TNPDEC/TNPPMT - Explorer must reset your user " +
                    "settings in order to continue." + ControlChars.CrLf + ControlChars.CrLf +
                    "Click Yes to reset your user settings and continue." + ControlChars.CrLf + ControlChars.CrLf +
                    "Click No if you wish to attempt manual repair or to rescue information before proceeding.",
                    "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                IO.File.Delete(filename)
                My.Settings.Reload()
            End If
        End Try
    End Sub
End Class
