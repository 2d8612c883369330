Imports TradEConnectUC
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.UC

Partial Public Class frmINP_CCPExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tviewCCP As System.Windows.Forms.TreeView
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

#Region " Variables "

    Private mstrItemMenuSelect As String
    Private mobjAccount As TradEConnectUC.Account

    Private rowIndex As Integer
    Private mTotRowCount As Integer

#End Region

#Region " PRIVATE FUNCTION "

    ''' <summary>
    ''' Builds a 12-character job number from today's date and the account's daily permit sequence,
    ''' and saves the advanced counter. Throws if the account has no sequence type or the result is
    ''' not 12 characters.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Dim lngCCPSequence As Integer
        Dim objSequenceNumber As TradEConnectUC.SequenceNumber
        Dim strJobNumber As String = ""
        Dim strStartSequence As String
        Dim strFinalSequence As String
        Dim objCalnoRixException As CalnoRixException

        lngCCPSequence = 0
        strStartSequence = ""
        strFinalSequence = ""

        Try
            If mobjAccount IsNot Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    objCalnoRixException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objCalnoRixException
                End If
            Else
                objCalnoRixException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw objCalnoRixException
            End If

            objSequenceNumber = New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)
            objSequenceNumber.LoadRecord()

            ' Equality needs the stored date to have no time part; any time part makes this branch
            ' never match and restarts the sequence on every call.
            If Date.Compare(objSequenceNumber.PermitSequenceDate, Now.Date) = 0 Then
                lngCCPSequence = objSequenceNumber.PermitSequence + 1
            Else
                ' On the first job of a new day the counter restarts at the account's start value,
                ' and today's date is saved with it by the Update below.
                objSequenceNumber.PermitSequenceDate = Now.Date
                lngCCPSequence = objSequenceNumber.PermitStartSequence
            End If

            If lngCCPSequence > objSequenceNumber.PermitEndSequence Then
                objCalnoRixException = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw objCalnoRixException
            End If

            strFinalSequence = StringFormatDateNow()

            ' Zero-pads the sequence to four digits, e.g. 7 becomes "0007" and 42 becomes "0042".
            Select Case Len(lngCCPSequence.ToString)
                Case 1
                    strStartSequence = "000" + lngCCPSequence.ToString
                Case 2
                    strStartSequence = "00" + lngCCPSequence.ToString
                Case 3
                    strStartSequence = "0" + lngCCPSequence.ToString
                Case 4
                    strStartSequence = lngCCPSequence.ToString
            End Select

            strJobNumber = strFinalSequence + strStartSequence

            ' The eight-character year-month-day prefix plus a four-digit sequence gives 12
            ' characters. A sequence of 10000 or more matches no case above, leaves the suffix
            ' empty and fails this check, so the counter is never saved.
            If Len(strJobNumber.Trim) <> 12 Then
                objCalnoRixException = (New CalnoRixException("Invalid Job Number. Please check User Profile."))
                Throw objCalnoRixException
            End If

            ' The counter and any reset date are saved only after the job number passes the length
            ' check, so a rejected number consumes no sequence value.
            objSequenceNumber.PermitSequence = lngCCPSequence
            objSequenceNumber.Update()

        Catch ex As Exception

            Throw ex

        Finally
            objSequenceNumber = Nothing

            lngCCPSequence = 0
            strStartSequence = Nothing
            strFinalSequence = Nothing

            objCalnoRixException = Nothing
        End Try

        Return strJobNumber

    End Function

    ''' <summary>
    ''' Returns today as yyyyMMdd, with month and day padded to two digits, e.g. month 3 becomes
    ''' "03".
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim strSequence As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim strFinalMonth As String = ""
        Dim strFinalDay As String = ""

        Try
            strMonth = Now.Month.ToString
            strDay = Now.Day.ToString

            If Len(strMonth) = 1 Then
                strFinalMonth = "0" + strMonth
            Else
                strFinalMonth = strMonth
            End If

            If Len(strDay) = 1 Then
                strFinalDay = "0" + strDay
            Else
                strFinalDay = strDay
            End If

            strSequence = Now.Year.ToString + strFinalMonth + strFinalDay

        Catch ex As Exception

            Throw ex
        Finally

            strMonth = Nothing
            strDay = Nothing

        End Try

        Return strSequence

    End Function

    ''' <summary>
    ''' Prints each selected grid row as a report, choosing the new or amended layout from the
    ''' current selection or, for the received list, from each row's message type.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            Select Case mstrItemMenuSelect
                Case "INPPMT"
                    Dim objCCPTaskPaneView As New UC.InNonPaymentPermit
                    Dim rptCCPView As CrystalDecisions.CrystalReports.Engine.ReportDocument

                    With PrintDialog1
                        .AllowSomePages = True

                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim selectedRow As DataGridViewRow

                            For Each selectedRow In dgvCCPList.SelectedRows
                                ' A fresh report document per row, so each printout loads the
                                ' report file anew.
                                rptCCPView = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                ' Cell 0 holds the key each record is loaded by.
                                objCCPTaskPaneView.LoadRecord(selectedRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "INPPMT")

                                ' Runs for each row before that row's report is loaded and
                                ' printed; keep this order.
                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(objCCPTaskPaneView.InNonPayment.Header, objCCPTaskPaneView.InNonPayment.HeaderRemarks, objCCPTaskPaneView.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, objCCPTaskPaneView.InNonPayment.Cargo, objCCPTaskPaneView.InNonPayment.CargoTransportEquipments, objCCPTaskPaneView.InNonPayment.Transports, objCCPTaskPaneView.InNonPayment.Parties, objCCPTaskPaneView.InNonPayment.Licences, objCCPTaskPaneView.InNonPayment.SupportingDocRefs, objCCPTaskPaneView.InNonPayment.Invoices, objCCPTaskPaneView.InNonPayment.Items, objCCPTaskPaneView.InNonPayment.Summary, objCCPTaskPaneView.Permit)
                                rptCCPView.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                                ' The printer's raw paper size and source values are cast directly
                                ' to the Crystal enums.
                                rptCCPView.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, CrystalDecisions.Shared.PaperSize)
                                rptCCPView.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, CrystalDecisions.Shared.PaperSource)
                                rptCCPView.PrintOptions.PrinterName = .PrinterSettings.PrinterName

                                ' The page range and copy count picked in the dialog apply to
                                ' every selected row's report.
                                rptCCPView.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                ' Called once per printed row, after that row prints, with the
                                ' menu item as sender.
                                MarkAsPrintToolStripMenuItem_Click(Me.MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                rptCCPView.Close()
                                rptCCPView.Dispose()
                            Next
                            ' Shown whenever the dialog returns OK, even if no rows were selected.
                            MessageBox.Show("Printing done.", "Print INPPMT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With

                Case "INPUPT"
                    Dim objCCPTaskPaneView As New UC.InNonPaymentUpdatePermit
                    Dim rptCCPView As CrystalDecisions.CrystalReports.Engine.ReportDocument

                    With PrintDialog1
                        .AllowSomePages = True

                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim selectedRow As DataGridViewRow

                            For Each selectedRow In dgvCCPList.SelectedRows
                                rptCCPView = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                objCCPTaskPaneView.LoadRecord(selectedRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "INPUPT")

                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(objCCPTaskPaneView.InNonPayment.Header, objCCPTaskPaneView.InNonPayment.HeaderRemarks, objCCPTaskPaneView.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, objCCPTaskPaneView.InNonPayment.Cargo, objCCPTaskPaneView.InNonPayment.CargoTransportEquipments, objCCPTaskPaneView.InNonPayment.Transports, objCCPTaskPaneView.InNonPayment.Parties, objCCPTaskPaneView.InNonPayment.Licences, objCCPTaskPaneView.InNonPayment.SupportingDocRefs, objCCPTaskPaneView.InNonPayment.Invoices, objCCPTaskPaneView.InNonPayment.Items, objCCPTaskPaneView.InNonPayment.Summary, objCCPTaskPaneView.Permit, objCCPTaskPaneView.UpdateInNonPayment.Amendment)
                                rptCCPView.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                                rptCCPView.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, CrystalDecisions.Shared.PaperSize)
                                rptCCPView.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, CrystalDecisions.Shared.PaperSource)
                                rptCCPView.PrintOptions.PrinterName = .PrinterSettings.PrinterName

                                rptCCPView.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                MarkAsPrintToolStripMenuItem_Click(Me.MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                rptCCPView.Close()
                                rptCCPView.Dispose()
                            Next
                            MessageBox.Show("Printing done.", "Print INPUPT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With

                Case "Received CCPs"
                    Dim objCCPTaskPaneView As New UC.InNonPaymentPermit
                    Dim objUpdateCCPTaskPaneView As New UC.InNonPaymentUpdatePermit
                    Dim rptCCPView As CrystalDecisions.CrystalReports.Engine.ReportDocument
                    Dim strMessageType As String

                    With PrintDialog1
                        .AllowSomePages = True

                        If .ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim selectedRow As DataGridViewRow

                            For Each selectedRow In dgvCCPList.SelectedRows
                                ' Each row picks its report from its own Message_Type. Rows of any
                                ' other type are skipped, yet the completion message still
                                ' appears.
                                strMessageType = selectedRow.Cells("Message_Type").Value.ToString

                                Select Case strMessageType
                                    Case "INPPMT"
                                        rptCCPView = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                        objCCPTaskPaneView.LoadRecord(selectedRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "INPPMT")

                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(objCCPTaskPaneView.InNonPayment.Header, objCCPTaskPaneView.InNonPayment.HeaderRemarks, objCCPTaskPaneView.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, objCCPTaskPaneView.InNonPayment.Cargo, objCCPTaskPaneView.InNonPayment.CargoTransportEquipments, objCCPTaskPaneView.InNonPayment.Transports, objCCPTaskPaneView.InNonPayment.Parties, objCCPTaskPaneView.InNonPayment.Licences, objCCPTaskPaneView.InNonPayment.SupportingDocRefs, objCCPTaskPaneView.InNonPayment.Invoices, objCCPTaskPaneView.InNonPayment.Items, objCCPTaskPaneView.InNonPayment.Summary, objCCPTaskPaneView.Permit)
                                        rptCCPView.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                                        rptCCPView.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, CrystalDecisions.Shared.PaperSize)
                                        rptCCPView.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, CrystalDecisions.Shared.PaperSource)
                                        rptCCPView.PrintOptions.PrinterName = .PrinterSettings.PrinterName

                                        rptCCPView.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        MarkAsPrintToolStripMenuItem_Click(Me.MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                        rptCCPView.Close()
                                        rptCCPView.Dispose()

                                    Case "INPUPT"
                                        rptCCPView = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                        objUpdateCCPTaskPaneView.LoadRecord(selectedRow.Cells(0).Value.ToString, mstrCRNumber, mstrUserID, "INPUPT")

                                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(objUpdateCCPTaskPaneView.InNonPayment.Header, objUpdateCCPTaskPaneView.InNonPayment.HeaderRemarks, objUpdateCCPTaskPaneView.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, objUpdateCCPTaskPaneView.InNonPayment.Cargo, objUpdateCCPTaskPaneView.InNonPayment.CargoTransportEquipments, objUpdateCCPTaskPaneView.InNonPayment.Transports, objUpdateCCPTaskPaneView.InNonPayment.Parties, objUpdateCCPTaskPaneView.InNonPayment.Licences, objUpdateCCPTaskPaneView.InNonPayment.SupportingDocRefs, objUpdateCCPTaskPaneView.InNonPayment.Invoices, objUpdateCCPTaskPaneView.InNonPayment.Items, objUpdateCCPTaskPaneView.InNonPayment.Summary, objUpdateCCPTaskPaneView.Permit, objUpdateCCPTaskPaneView.UpdateInNonPayment.Amendment)
                                        rptCCPView.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                                        rptCCPView.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, CrystalDecisions.Shared.PaperSize)
                                        rptCCPView.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, CrystalDecisions.Shared.PaperSource)
                                        rptCCPView.PrintOptions.PrinterName = .PrinterSettings.PrinterName

                                        rptCCPView.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)
                                        MarkAsPrintToolStripMenuItem_Click(Me.MarkAsPrintToolStripMenuItem, System.EventArgs.Empty)
                                        rptCCPView.Close()
                                        rptCCPView.Dispose()
                                End Select
                            Next
                            MessageBox.Show("Printing done.", "Print INPPMT/INPUPT CCP", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End With
            End Select
        Catch ex As Exception
            ' An exception stops the loop, so rows already printed stay printed and the rest are
            ' not.
            MessageBox.Show("TradEConnect Error at INP_CCP Print: " + ex.Message + ". Error has been logged")

            ' Local logging happens only for administrators; the database log below always runs.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)

        Finally

            ' Runs on every exit, including a cancelled dialog or an error.
            Call FlushMemory()

        End Try

    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        Dim dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' Any edit to the From date switches the tree back to the received list.
        Me.tviewCCP.SelectedNode = tviewCCP.Nodes.Item("Received CCPs")

        Try
            If dtpDateFrom.Value IsNot Nothing Then
                mdteDateFrom = CDate(dtpDateFrom.Value)
            Else
                ' An empty picker is stored as the library's minimum date, not left unchanged.
                mdteDateFrom = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)

        End Try
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        Dim dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            ' Bounds the other picker when a date is set.
            If dtpDateFrom.Value IsNot Nothing Then
                Me.dtpDateTo.MinDate = CDate(Me.dtpDateFrom.Value)
                mdteDateFrom = CDate(dtpDateFrom.Value)
            Else
                Me.dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

            ' Refreshes only once loading is done, so values set during form setup do not reload
            ' the list.
            If mbolLoaded = True Then
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    ' Both the short code and the full node text map to the same tree node.
                    Case "INPPMT", "INPPMT - In Non Payment Permit"
                        tviewCCP_Select("INPPMT - In Non Payment Permit")
                    Case "INPUPT", "INPUPT - In Non Payment Update Permit"
                        tviewCCP_Select("INPUPT - In Non Payment Update Permit")
                End Select
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        Dim dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Me.tviewCCP.SelectedNode = tviewCCP.Nodes.Item("Received CCPs")

        Try
            If dtpDateTo.Value IsNot Nothing Then
                mdteDateTo = CDate(dtpDateTo.Value)
            Else
                ' An empty picker is stored as the library's minimum date, the same as an empty
                ' From date.
                mdteDateTo = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        Dim dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            ' Keeps From no later than To, as the From handler does.
            If dtpDateTo.Value IsNot Nothing Then
                Me.dtpDateFrom.MaxDate = CDate(Me.dtpDateTo.Value)
                mdteDateTo = CDate(dtpDateTo.Value)
            Else
                Me.dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate
            End If

            If mbolLoaded = True Then
                Select Case mstrItemMenuSelect
                    Case "Received CCPs"
                        tviewCCP_Select("Received CCPs")
                    Case "INPPMT", "INPPMT - In Non Payment Permit"
                        tviewCCP_Select("INPPMT - In Non Payment Permit")
                    Case "INPUPT", "INPUPT - In Non Payment Update Permit"
                        tviewCCP_Select("INPUPT - In Non Payment Update Permit")
                End Select
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub dgvCCPList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.CellMouseClick
        ' Header clicks have index -1 and never open the menu.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            ' With exactly one row selected, the right-clicked cell becomes the selection; a
            ' multi-row selection is kept, so printing from the menu covers all of it.
            If dgvCCPList.SelectedRows.Count = 1 Then
                dgvCCPList.CurrentCell = dgvCCPList.Item(e.ColumnIndex, e.RowIndex)
                dgvCCPList.CurrentCell.Selected = True
            End If

            ' Display the ContextMenuStrip at the correct location
            Dim Temp As Point = dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            ' Cell origin plus the mouse offset inside the cell gives the click point in grid
            ' coordinates.
            Temp.X = (Temp.X + e.X)
            Temp.Y = (Temp.Y + e.Y)
            ContextMenustrip1.Show(dgvCCPList, Temp)
        End If


    End Sub

    Private Sub MnuPrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        ' Preview goes through the double-click handler, with the preview menu item as sender.
        dgvCCPList_DoubleClick(Me.PrintPreviewToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub MnuPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrint.Click
        PrintToolStripMenuItem_Click(Me.PrintToolStripMenuItem, System.EventArgs.Empty)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim row_cnt As Integer = 0
        Dim IsFound As Boolean = False
        Dim prevRow As Integer = -1

        '*** init 
        mTotRowCount = 0

        Try
            If Len(tspFind.Text.ToString) > 0 Then

                If (strOldValue Is Nothing Or Len(strOldValue) = 0) Then
                    'get the old value first.
                    strOldValue = tspFind.Text
                    'empty the array
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                If (strOldValue.CompareTo(tspFind.Text) = 1 Or strOldValue.CompareTo(tspFind.Text) < 0 Or strOldValue.CompareTo(tspFind.Text) = 0) Then
                    All_Load_List_Choices()
                    rowIndex = 0
                    IntCounter = 0
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                Do While row_cnt < dgvCCPList.Rows.Count
                    ' Resets each row's colour before the new highlights are applied.
                    dgvCCPList.Rows(row_cnt).DefaultCellStyle.BackColor = Color.White

                    Dim cell_cnt As Integer = 0
                    Do While cell_cnt < dgvCCPList.Rows(row_cnt).Cells.Count
                        Dim item As DataGridViewCell = dgvCCPList.Rows(row_cnt).Cells(cell_cnt)

                        If ((item.Value IsNot DBNull.Value) Or 0) Then
                            If item.Value IsNot Nothing Then

                                ' Contains is case-sensitive, so the search text must match the
                                ' cell's case.
                                If item.Value.ToString.Contains(tspFind.Text) Then
                                    item.Style.BackColor = Color.BurlyWood
                                    IsFound = True

                                    ' The current cell moves on every hit, so after the scan it
                                    ' rests on the last match.
                                    dgvCCPList.CurrentCell = dgvCCPList.Rows(row_cnt).Cells(cell_cnt)
                                    dgvCCPList.CurrentCell.Selected = True

                                    '*** this will not print a dup index
                                    If prevRow <> row_cnt Then
                                        ' Matches are stored from index 1, so index 0 stays zero
                                        ' after the clear.
                                        rowIndex += 1
                                        FoundIndex(rowIndex) = row_cnt

                                        '++ Count how many found values
                                        mTotRowCount += 1
                                    End If

                                    prevRow = row_cnt
                                End If
                            End If
                        End If
                        ' Only the increment has an effect; the Math.Min result is discarded.
                        Math.Min(Threading.Interlocked.Increment(cell_cnt), cell_cnt - 1)
                    Loop
                    Math.Min(Threading.Interlocked.Increment(row_cnt), row_cnt - 1)
                Loop
                ' With no hit the stored search text is cleared, so the next search starts fresh.
                If IsFound = False Then
                    mTotRowCount = 0
                    strOldValue = ""
                    MessageBox.Show("Search text not found!", "Search")
                End If
            Else
                ' Empty search text counts as not found and reloads the full list.
                mTotRowCount = 0
                strOldValue = ""

                MessageBox.Show("Search text not found!", "Search")

                '** Try to view all rows to the DGV
                All_Load_List_Choices()
            End If

            '++ Show the total count
            lblTotalCount.Text = "There were " & mTotRowCount & " record(s) found."

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at INP_CCP Search: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Try
            Dim RowLoc As Integer

            ' FoundIndex holds grid row indexes, and this uses one as a binding-source position,
            ' so the grid and mbsCCP must list rows in the same order.
            IntCounter += 1
            RowLoc = FoundIndex(IntCounter)
            mbsCCP.Position = RowLoc

            ' Counts presses down from the match total; at zero the walk restarts at index 1 with
            ' the count set to rowIndex. With 3 matches, rowIndex is 3, so the next round
            ' covers indices 1 to 3.
            mTotRowCount -= 1
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function InitializeArray() As Integer
        Dim i As Integer = 0

        For i = 0 To 1999
            FoundIndex(i) = 0
        Next i

        ' After the loop i is 2000, so this reads FoundIndex(2000) and needs an array of at least
        ' 2001 elements.
        Return FoundIndex(i)
    End Function

#End Region

End Class
