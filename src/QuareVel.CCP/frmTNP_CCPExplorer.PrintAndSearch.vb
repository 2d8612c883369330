Imports CreateXML
Imports TradEConnectUC
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports QuareVel.UC

Partial Public Class frmTNP_CCPExplorer
    Inherits System.Windows.Forms.Form

    Private mobjAccount As Account

    Private rowIndex As Integer
    Private mTotRowCount As Integer

    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tviewCCP As System.Windows.Forms.TreeView
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Builds the next job number as yyyyMMdd followed by a four-digit daily sequence, and saves
    ''' the advanced sequence back.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Dim objException As CalnoRix.Utilities.CalnoRixException
        Dim intRunningNumber As Integer = 0
        Dim objSeqNumber As TradEConnectUC.SequenceNumber
        Dim strRunningNO As String = ""
        Dim strYYYYMMDD As String = ""
        Dim strSeq4digit As String = ""

        Try
            If Not mobjAccount Is Nothing Then
                ' A blank sequence type on the account stops number creation before any sequence
                ' record is read.
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException
                End If
            Else
                objException = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw objException
            End If

            ' The CR number comes from the status bar label text, not from mstrCRNumber.
            objSeqNumber = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)
            objSeqNumber.LoadRecord()
            ' Within the same day the counter continues from the last stored value. On the first
            ' call of a new day it restarts at PermitStartSequence and the stored date moves to
            ' today.
            If objSeqNumber.PermitSequenceDate = System.DateTime.Now.Date Then
                intRunningNumber = objSeqNumber.PermitSequence + 1
            Else
                objSeqNumber.PermitSequenceDate = System.DateTime.Now.Date
                intRunningNumber = objSeqNumber.PermitStartSequence 'reset to the start number
            End If
            If intRunningNumber > objSeqNumber.PermitEndSequence Then
                objException = New CalnoRix.Utilities.CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw objException
            End If
            strYYYYMMDD = StringFormatDateNow()

            ' Left-pads the running number to four digits, e.g. 7 becomes 0007 and 42 becomes
            ' 0042.
            Select Case Len(intRunningNumber.ToString)
                Case 1
                    strSeq4digit = "000" + intRunningNumber.ToString
                Case 2
                    strSeq4digit = "00" + intRunningNumber.ToString
                Case 3
                    strSeq4digit = "0" + intRunningNumber.ToString
                Case 4
                    strSeq4digit = intRunningNumber.ToString
            End Select
            ' Eight date characters plus four sequence digits give the 12 characters checked
            ' below.
            strRunningNO = strYYYYMMDD + strSeq4digit
            ' A running number over 9999 matches no Case and leaves strSeq4digit empty, giving an
            ' 8-character string, so it is rejected here before the sequence is saved.
            If Len(strRunningNO.Trim) <> 12 Then
                objException = New CalnoRix.Utilities.CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw objException
            End If
            ' The sequence is written back only after the number passes the length check, so a
            ' rejected number does not consume a value.
            objSeqNumber.PermitSequence = intRunningNumber
            objSeqNumber.Update()

        Catch excErr As Exception
            Throw excErr
        Finally
            ' strRunningNO is left out of this clean-up so the built number still reaches the
            ' Return below.
            objSeqNumber = Nothing
            intRunningNumber = Nothing
            strSeq4digit = Nothing
            strYYYYMMDD = Nothing
            objException = Nothing
        End Try

        Return strRunningNO
    End Function

    Private Function StringFormatDateNow() As String
        Dim strYYYYMMDD As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim mm As String = ""
        Dim dd As String = ""

        Try
            strMonth = Date.Now.Month.ToString
            strDay = Date.Now.Day.ToString

            ' Month and day are padded to two digits, e.g. month 3 and day 7 give 03 and 07, so a
            ' four-digit year yields eight characters.
            If Len(strMonth) = 1 Then mm = "0" + strMonth Else mm = strMonth
            If Len(strDay) = 1 Then dd = "0" + strDay Else dd = strDay
            strYYYYMMDD = Date.Now.Year.ToString + mm + dd
        Catch excErr As Exception
            Throw excErr
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try
        Return strYYYYMMDD
    End Function

    ''' <summary>
    ''' Prints every selected grid row with the template for the current tree selection and marks
    ''' each one as printed.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Dim reportDoc As CrystalDecisions.CrystalReports.Engine.ReportDocument

        Dim _TranshipmentMovement As TranshipmentMovementPermit
        Dim _TranshipmentMovementUpdatePermit As TranshipmentMovementUpdatePermit
        Try
            Select Case mstrItemMenuSelect
                Case "TNPPMT"
                    _TranshipmentMovement = New TranshipmentMovementPermit

                    With PrintDialog1
                        .AllowSomePages = True
                        ' Cancelling the dialog prints nothing, marks nothing and shows no
                        ' message.
                        If .ShowDialog = DialogResult.OK Then

                            ' One report document is created per selected row. The loader object
                            ' is reused across rows and reloaded from the row's first cell on each
                            ' pass.
                            For Each objDataGridViewRow As DataGridViewRow In dgvCCPList.SelectedRows
                                reportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument

                                _TranshipmentMovement.LoadRecord(objDataGridViewRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "TNPPMT")

                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(
                                    _TranshipmentMovement.TranshipmentMovement.Header,
                                    _TranshipmentMovement.TranshipmentMovement.HeaderRemarks,
                                    _TranshipmentMovement.TranshipmentMovement.HeaderCustomsProcedureCodes,
                                    New Certificate,
                                    _TranshipmentMovement.TranshipmentMovement.Cargo,
                                    _TranshipmentMovement.TranshipmentMovement.CargoTransportEquipments,
                                    _TranshipmentMovement.TranshipmentMovement.Transports,
                                    _TranshipmentMovement.TranshipmentMovement.Parties,
                                    _TranshipmentMovement.TranshipmentMovement.Licences,
                                    _TranshipmentMovement.TranshipmentMovement.SupportingDocRefs,
                                    New Invoices,
                                    _TranshipmentMovement.TranshipmentMovement.Items,
                                    _TranshipmentMovement.TranshipmentMovement.Summary,
                                    _TranshipmentMovement.Permit)

                                'Print Report
                                reportDoc.Load(CalnoRixRegReader.getDatabaseDirectory + "CargoClearancePermit.rpt")

                                ' Paper size, paper source and printer name are taken from the
                                ' dialog's printer settings. Copies, collation and page range also
                                ' come from the dialog.
                                reportDoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                reportDoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind

                                reportDoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                reportDoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                reportDoc.Close()
                                reportDoc.Dispose()

                                ' Marking runs only after PrintToPrinter returns for this row. An
                                ' exception on any row jumps to the Catch, so later selected rows
                                ' are neither printed nor marked.
                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)

                            Next

                            MessageBox.Show("Printing done.", "Print TNPPMT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With

                Case "TNPUPT"
                    _TranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit

                    With PrintDialog1
                        .AllowSomePages = True
                        If .ShowDialog = DialogResult.OK Then

                            For Each objDataGridViewRow As DataGridViewRow In dgvCCPList.SelectedRows
                                reportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument

                                _TranshipmentMovementUpdatePermit.LoadRecord(objDataGridViewRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "TNPUPT")
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.Header,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderRemarks,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderCustomsProcedureCodes,
                                    New Certificate,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.Cargo,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.CargoTransportEquipments,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.Transports,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.Parties,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.Licences,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.SupportingDocRefs,
                                    New Invoices,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.Items,
                                    _TranshipmentMovementUpdatePermit.TranshipmentMovement.Summary,
                                    _TranshipmentMovementUpdatePermit.Permit,
                                    _TranshipmentMovementUpdatePermit.UpdateTranshipmentMovement.Amendment)

                                'Print Report
                                reportDoc.Load(CalnoRixRegReader.getDatabaseDirectory + "CargoClearanceAmendmentPermit.rpt")

                                reportDoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                reportDoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind

                                reportDoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                reportDoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                reportDoc.Close()
                                reportDoc.Dispose()

                                MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)

                            Next

                            MessageBox.Show("Printing done.", "Print TNPUPT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With

                Case "Received CCPs"
                    _TranshipmentMovement = New TranshipmentMovementPermit
                    _TranshipmentMovementUpdatePermit = New TranshipmentMovementUpdatePermit

                    Dim strMessageType As String = ""
                    With PrintDialog1
                        .AllowSomePages = True
                        If .ShowDialog = DialogResult.OK Then

                            For Each objDataGridViewRow As DataGridViewRow In dgvCCPList.SelectedRows
                                ' The Message_Type column decides the template. IPTPMT rows load
                                ' as TNPPMT and IPTUPT rows as TNPUPT, and any other type is
                                ' neither printed nor marked.
                                strMessageType = objDataGridViewRow.Cells("Message_Type").Value.ToString
                                Select Case strMessageType
                                    Case "IPTPMT"
                                        reportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                        _TranshipmentMovement.LoadRecord(objDataGridViewRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "TNPPMT")
                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(
                                            _TranshipmentMovement.TranshipmentMovement.Header,
                                            _TranshipmentMovement.TranshipmentMovement.HeaderRemarks,
                                            _TranshipmentMovement.TranshipmentMovement.HeaderCustomsProcedureCodes,
                                            New Certificate,
                                            _TranshipmentMovement.TranshipmentMovement.Cargo,
                                            _TranshipmentMovement.TranshipmentMovement.CargoTransportEquipments,
                                            _TranshipmentMovement.TranshipmentMovement.Transports,
                                            _TranshipmentMovement.TranshipmentMovement.Parties,
                                            _TranshipmentMovement.TranshipmentMovement.Licences,
                                            _TranshipmentMovement.TranshipmentMovement.SupportingDocRefs,
                                            New Invoices,
                                            _TranshipmentMovement.TranshipmentMovement.Items,
                                            _TranshipmentMovement.TranshipmentMovement.Summary,
                                            _TranshipmentMovement.Permit)

                                        'Print Report
                                        reportDoc.Load(CalnoRixRegReader.getDatabaseDirectory + "CargoClearancePermit.rpt")

                                        reportDoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        reportDoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        reportDoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        reportDoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        reportDoc.Close()
                                        reportDoc.Dispose()

                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                    Case "IPTUPT"
                                        reportDoc = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                        _TranshipmentMovementUpdatePermit.LoadRecord(objDataGridViewRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "TNPUPT")
                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.Header,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderRemarks,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.HeaderCustomsProcedureCodes,
                                            New Certificate,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.Cargo,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.CargoTransportEquipments,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.Transports,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.Parties,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.Licences,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.SupportingDocRefs,
                                            New Invoices,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.Items,
                                            _TranshipmentMovementUpdatePermit.TranshipmentMovement.Summary,
                                            _TranshipmentMovementUpdatePermit.Permit,
                                            _TranshipmentMovementUpdatePermit.UpdateTranshipmentMovement.Amendment)

                                        'Print Report
                                        reportDoc.Load(CalnoRixRegReader.getDatabaseDirectory + "CargoClearanceAmendmentPermit.rpt")

                                        reportDoc.PrintOptions.PaperSize = .PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                                        reportDoc.PrintOptions.PaperSource = .PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                                        reportDoc.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                                        reportDoc.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        reportDoc.Close()
                                        reportDoc.Dispose()

                                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)

                                End Select
                            Next

                            MessageBox.Show("Printing done.", "Print TNPPMT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With

            End Select

        Catch excError As Exception
            MessageBox.Show("TradEConnect Error at TNP_CCP Print: " & excError.Message & ". Error has been logged")
            ' Only administrators get the event-log entry, while ErrorDatabase receives every
            ' exception.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)
        Finally
            ' FlushMemory runs after every print attempt, including cancelled and failed ones.
            FlushMemory()
        End Try

    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim dtpDateSelection As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        dtpDateSelection = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            ' Keeps the To picker from going earlier than From. dtpDateTo_ValueChanged sets the
            ' matching MaxDate on From.
            If dtpDateSelection.Value IsNot Nothing Then
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = dtpDateSelection.Value
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                ' An empty picker is stored as CalnoRixConstant.MinDate.
                mdteDateFrom = CalnoRixConstant.MinDate
            End If
            ' Until loading has finished, date changes only store the bounds. Afterwards the
            ' current node is reloaded, with the short code and the full node text both mapping to
            ' the same node.
            If mbolLoaded Then 'only when SelectAccount execute load this
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "TNPPMT", "TNPPMT - Transhipment/Movement Permit"
                        tviewCCP_Select("TNPPMT - Transhipment/Movement Permit")
                    Case "TNPUPT", "TNPUPT - Transhipment/Movement Update Permit"
                        tviewCCP_Select("TNPUPT - Transhipment/Movement Update Permit")

                End Select

            End If
        Catch excErr As Exception
        End Try
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dtpDateSelection As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        dtpDateSelection = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        ' Leaving either date picker always switches the tree back to the Received CCPs node.
        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")
        Try
            If dtpDateSelection.Value IsNot Nothing Then
                mdteDateFrom = dtpDateSelection.Value
            Else
                mdteDateFrom = CalnoRixConstant.MinDate
            End If
        Catch excErr As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dtpDateSelection As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        dtpDateSelection = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")
        Try
            If dtpDateSelection.Value IsNot Nothing Then
                mdteDateTo = dtpDateSelection.Value
            Else
                mdteDateTo = CalnoRixConstant.MinDate
            End If
        Catch excErr As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim dtpDateSelection As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        dtpDateSelection = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            ' Keeps the From picker from going later than To.
            If dtpDateSelection.Value IsNot Nothing Then
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = dtpDateSelection.Value
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate
            End If
            If mbolLoaded Then 'only when SelectAccount execute load this
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "TNPPMT", "TNPPMT - Transhipment/Movement Permit"
                        tviewCCP_Select("TNPPMT - Transhipment/Movement Permit")
                    Case "TNPUPT", "TNPUPT - Transhipment/Movement Update Permit"
                        tviewCCP_Select("TNPUPT - Transhipment/Movement Update Permit")

                End Select
            End If
        Catch excErr As Exception
        End Try
    End Sub

    Private Sub dgvCCPList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.CellMouseClick
        ' Clicks on the header row or header column arrive with index -1 and are ignored.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' With exactly one row selected, the selection follows the right-clicked cell. With
            ' several selected, the selection is kept so the menu acts on all of them.
            If dgvCCPList.SelectedRows.Count = 1 Then
                dgvCCPList.CurrentCell = dgvCCPList(e.ColumnIndex, e.RowIndex)
                dgvCCPList.CurrentCell.Selected = True
            End If
            ' e.X and e.Y are relative to the clicked cell, so adding them to the cell's top-left
            ' corner gives the point in grid coordinates.
            Dim RightClickLocation As Point = dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            RightClickLocation.X += e.X
            RightClickLocation.Y += e.Y

            ContextMenustrip1.Show(dgvCCPList, RightClickLocation)
        End If

    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        dgvCCPList_DoubleClick(PrintPreviewToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub MnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrint.Click
        PrintToolStripMenuItem_Click(PrintToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Highlights every cell whose text contains the search text, matched case-sensitively, and
    ''' records the matching rows for btnFindNext_Click.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim bolFound As Boolean = False
        mTotRowCount = 0
        Dim lngPrevRow As Integer = -1

        Try

            ' Empty search text resets the counters, reloads the full list and reports no match.
            If Len(tspFind.Text.ToString) > 0 Then
                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    ' Clears 2000 slots, so FoundIndex must already hold at least 2000 elements,
                    ' or this throws and the search ends with the error shown and logged.
                    System.Array.Clear(FoundIndex, 0, 2000)
                End If
                ' The three tests cover negative, zero and positive results of CompareTo, so every
                ' search reloads the list and restarts the hit list from empty.
                If strOldValue.CompareTo(tspFind.Text) = 1 Or strOldValue.CompareTo(tspFind.Text) < 0 Or strOldValue.CompareTo(tspFind.Text) = 0 Then
                    All_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    System.Array.Clear(FoundIndex, 0, 2000)
                End If

                While i < dgvCCPList.Rows.Count
                    ' Resets the row background while matches are marked on the cell style, which
                    ' takes precedence over the row default.
                    dgvCCPList.Rows(i).DefaultCellStyle.BackColor = Color.White
                    j = 0

                    While j < dgvCCPList.Rows(i).Cells.Count
                        Dim cell As DataGridViewCell = dgvCCPList.Rows(i).Cells(j)

                        If cell.Value Is DBNull.Value Then
                        ElseIf (cell.Value Is Nothing) Then
                            'No Character
                        ElseIf cell.Value.ToString().Contains(tspFind.Text) Then
                            cell.Style.BackColor = Color.BurlyWood
                            bolFound = True

                            ' Each match becomes the current cell, so after the loop the last
                            ' match in the grid is current and selected.
                            dgvCCPList.CurrentCell = dgvCCPList.Rows(i).Cells(j)
                            dgvCCPList.CurrentCell.Selected = True

                            ' A row adds at most one FoundIndex entry however many of its cells
                            ' match. rowIndex is raised before storing, so entries start at slot
                            ' 1.
                            If lngPrevRow <> i Then
                                rowIndex = rowIndex + 1
                                FoundIndex(rowIndex) = i
                                mTotRowCount = mTotRowCount + 1
                            End If
                            lngPrevRow = i
                        End If

                        ' Only the increment takes effect. Interlocked.Increment raises j by one
                        ' and the Math.Min result is discarded, so this is j += 1.
                        Math.Min(System.Threading.Interlocked.Increment(j), j - 1)
                    End While

                    ' As with j above, this advances i by one row.
                    Math.Min(System.Threading.Interlocked.Increment(i), i - 1)
                End While

                'If Not a single cell found
                If Not bolFound Then
                    ' When no cell matched, the hit counters and strOldValue are reset, so the
                    ' next search starts fresh.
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
            ' The count shown is of rows with a match, each row counted once.
            lblTotalCount.Text = "There were " & mTotRowCount & " record(s) found."
        Catch excErr As Exception
            MessageBox.Show("TradEConnect Error at TNP_CCP Search: " & excErr.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excErr)
            End If
            ErrorDatabase.LogException(excErr)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the binding source to the next recorded hit row.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            ' Slots are visited from IntCounter + 1 onward. An index past the array end raises an
            ' exception that the empty Catch swallows.
            IntCounter = IntCounter + 1
            Dim RowIndex1 As Integer = FoundIndex(IntCounter)
            mbsCCP.Position = RowIndex1
            mTotRowCount = mTotRowCount - 1

            ' When the remaining count reaches zero the walk wraps back to slot 1 and the count
            ' becomes rowIndex. With 3 rows recorded that is 3 clicks per cycle.
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If
        Catch excErr As Exception
        End Try
    End Sub

    Public Function InitializeArray() As Integer
        Dim intCount As Integer = 0
        For intCount = 0 To 1999 Step 1
            FoundIndex(intCount) = 0
        Next
        ' After the loop intCount is 2000, so the returned element is FoundIndex(2000), one past
        ' the cleared range.
        Return FoundIndex(intCount)
    End Function

End Class
