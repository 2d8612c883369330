Imports System.Threading
Imports System.Windows.Forms.DataGridView
Imports TradEConnectDC
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports CreateXML.NewTradeNetDeclarationXML

Partial Public Class frmCOO_CCPExplorer
    Inherits System.Windows.Forms.Form

#Region "CCP COODCI"

    Private Sub dgvCCPList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCCPList.DoubleClick
        Dim objCertificateOfOriginApproval As CertificateOfOriginApproval

        Try
            ' Any previous viewer is disposed first, so only one preview window is open at a time.
            If Not IsNothing(mfrmCCP) Then
                If Not mfrmCCP.IsDisposed Then
                    mfrmCCP.Dispose()
                End If
            End If

            ' Anything but one selected row is refused, because row 0 is read below.
            If dgvCCPList.SelectedRows.Count <> 1 Then
                MessageBox.Show("Please select only 1 record.", "Print COODCI", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            mstrItemMenuSelect = dgvCCPList.SelectedRows.Item(0).Cells("Message_Type").Value.ToString


            If Not mbsCCP Is Nothing Then
                If Not mbsCCP.Current Is Nothing Then
                    Select Case mstrItemMenuSelect
                        Case "COODCI"
                            objCertificateOfOriginApproval = New CertificateOfOriginApproval

                            objCertificateOfOriginApproval.LoadRecord(dgvCCPList.SelectedRows.Item(0).Cells(0).Value, mstrCRNumber, mstrUserID, "COODCI")

                            ' The certificate supplies header, remarks, transports, parties,
                            ' supporting documents, items and summary. The other sections are
                            ' passed as new empty objects.
                            WriteNewTradeNetDeclarationReport(objCertificateOfOriginApproval.CertificateOfOrigin.Header, objCertificateOfOriginApproval.CertificateOfOrigin.HeaderRemarks, New HeaderCustomsProcedureCodes, New Certificate, New Cargo, New CargoTransportEquipments, objCertificateOfOriginApproval.CertificateOfOrigin.Transports, objCertificateOfOriginApproval.CertificateOfOrigin.Parties, New Licences, objCertificateOfOriginApproval.CertificateOfOrigin.SupportingDocRefs, New Invoices, objCertificateOfOriginApproval.CertificateOfOrigin.Items, objCertificateOfOriginApproval.CertificateOfOrigin.Summary, objCertificateOfOriginApproval.Header)

                            mfrmCCP = New CalnoRix.Windows.Control.Base.frmReportViewer("COODCI")

                            mfrmCCP.WindowState = FormWindowState.Maximized
                            mfrmCCP.Show()

                            objCertificateOfOriginApproval = Nothing

                    End Select
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at COODCI_CCP: " & ex.Message & ". Error has been logged")
            ' Administrators also get the local log. The database log is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Runs on every exit path, including after an error.
            FlushMemory()
        End Try
    End Sub

    Private Function CreateNewJobNumber() As String

        Dim objSequenceNumber As TradEConnectUC.SequenceNumber
        Dim oException As CalnoRixException

        Dim strJobNumber As String = ""
        Dim intSequenceNumber As Integer = 0
        Dim strSequence As String = ""
        Dim strDateNow As String = ""

        Try
            ' With no account loaded, or an empty mailbox type, no range is assigned, and it fails
            ' before the sequence record is read.
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    oException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw oException
                End If
            Else
                oException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw oException
            End If

            objSequenceNumber = New SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence)
            objSequenceNumber.LoadRecord()

            ' The counter runs per day. If the stored date is today, the next number is last + 1.
            ' Otherwise the date is moved to today and numbering restarts at PermitStartSequence.
            If objSequenceNumber.PermitSequenceDate = Date.Now.Date Then
                intSequenceNumber = objSequenceNumber.PermitSequence + 1
            Else
                objSequenceNumber.PermitSequenceDate = Date.Now.Date
                intSequenceNumber = objSequenceNumber.PermitStartSequence
            End If

            If intSequenceNumber > objSequenceNumber.PermitEndSequence Then
                oException = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw oException
            End If

            strDateNow = StringFormatDateNow()
            ' This pads the sequence to 4 digits. For example, 7 becomes "0007" and 42 becomes
            ' "0042".
            Select Case Len(intSequenceNumber.ToString)
                Case 1
                    strSequence = "000" & intSequenceNumber.ToString
                Case 2
                    strSequence = "00" & intSequenceNumber.ToString
                Case 3
                    strSequence = "0" & intSequenceNumber.ToString
                Case 4
                    strSequence = intSequenceNumber.ToString
            End Select

            strJobNumber = strDateNow & strSequence

            ' The job number is the 8-character yyyyMMdd date plus a 4-digit sequence, so a valid
            ' one is always 12 characters. A sequence above 9999 matches no padding case, leaves
            ' strSequence empty and gives an 8-character number, which is rejected here.
            If Len(strJobNumber.Trim) <> 12 Then
                oException = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw oException
            End If

            ' The new sequence is stored only after the number passes the length check, so a
            ' rejected number does not use up a sequence value.
            objSequenceNumber.PermitSequence = intSequenceNumber
            objSequenceNumber.Update()

        Catch ex As Exception
            Throw ex
        Finally
            objSequenceNumber = Nothing
            intSequenceNumber = 0
            strSequence = Nothing
            strDateNow = Nothing
            oException = Nothing
        End Try

        Return strJobNumber

    End Function

    ''' <summary>
    ''' This builds today's date as yyyyMMdd, padding month and day to two digits. For example,
    ''' month 3 and day 11 give "03" and "11" after the 4-digit year.
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim strDate As String = ""
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim strCalendarDay As String = ""
        Dim strCalendarMonth As String = ""

        Try
            strMonth = Date.Now.Month.ToString
            strDay = Date.Now.Day.ToString

            If Len(strMonth) = 1 Then
                strCalendarMonth = "0" & strMonth
            Else
                strCalendarMonth = strMonth
            End If

            If Len(strDay) = 1 Then
                strCalendarDay = "0" & strDay
            Else
                strCalendarDay = strDay
            End If

            strDate = Date.Now.Year.ToString & strCalendarMonth.ToString & strCalendarDay.ToString
        Catch ex As Exception
            Throw ex
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try

        Return strDate

    End Function

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click


        Dim objCerOfOrigin As New CertificateOfOriginApproval
        Dim objReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim objrcw As DataGridViewRow

        Dim objPrintDialog As PrintDialog


        Try

            mstrItemMenuSelect = dgvCCPList.SelectedRows.Item(0).Cells("Message_Type").Value.ToString

            objPrintDialog = Me.PrintDialog1
            objPrintDialog.AllowSomePages = True

            If objPrintDialog.ShowDialog = DialogResult.OK Then

                ' Every selected row is loaded and printed whatever its Message_Type. The report
                ' file is reloaded for each row, after that row's data has been written.
                For Each objrcw In dgvCCPList.SelectedRows
                    objReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument

                    objCerOfOrigin.LoadRecord(objrcw.Cells(0).Value.ToString, mstrCRNumber, mstrUserID)
                    With objCerOfOrigin
                        WriteNewTradeNetDeclarationReport(.CertificateOfOrigin.Header, _
                                                            .CertificateOfOrigin.HeaderRemarks, _
                                                            New HeaderCustomsProcedureCodes, _
                                                            New Certificate, _
                                                            New Cargo, _
                                                            New CargoTransportEquipments, _
                                                            .CertificateOfOrigin.Transports, _
                                                            .CertificateOfOrigin.Parties, _
                                                            New Licences, _
                                                            .CertificateOfOrigin.SupportingDocRefs, _
                                                            New Invoices, _
                                                            .CertificateOfOrigin.Items, _
                                                            .CertificateOfOrigin.Summary, _
                                                            .Header)


                        objReportDocument.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CertificateReceipt.rpt")

                        objReportDocument.PrintOptions.PaperSize = objPrintDialog.PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                        objReportDocument.PrintOptions.PaperSource = objPrintDialog.PrinterSettings.DefaultPageSettings.PaperSource.RawKind

                        objReportDocument.PrintOptions.PrinterName = objPrintDialog.PrinterSettings.PrinterName
                        ' AllowSomePages lets the user choose a page range, so FromPage and ToPage
                        ' pass that choice through along with copies and collation.
                        objReportDocument.PrintToPrinter(objPrintDialog.PrinterSettings.Copies, objPrintDialog.PrinterSettings.Collate, objPrintDialog.PrinterSettings.FromPage, objPrintDialog.PrinterSettings.ToPage)


                        ' A row is marked as printed right after its own PrintToPrinter call. If
                        ' printing throws, the loop stops, and later rows are neither printed nor
                        ' marked.
                        MarkAsPrintToolStripMenuItem_Click(MarkAsPrintToolStripMenuItem, EventArgs.Empty)
                        objReportDocument.Close()
                        objReportDocument.Dispose()

                    End With
                Next

                MessageBox.Show("Printing done.", "Print COODCI CCP", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

            End If

            objPrintDialog = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at COODCI_CCP Print: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try

    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateFrom.ValueChanged
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            'add codes to enforce from <= to
            If Not dtp.Value Is Nothing Then
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = CDate(dtp.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                ' A cleared picker is stored as CalnoRixConstant.MinDate rather than left empty.
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

            ' The list is not reloaded until mbolLoaded is set. Any selection other than "Received
            ' CCPs" is replaced by the permit list.
            If mbolLoaded = True Then
                If mstrItemMenuSelect = "Received CCPs" Then
                    tviewCCP_Select(mstrItemMenuSelect)
                Else
                    mstrItemMenuSelect = "COODCI - Permit"
                    tviewCCP_Select(mstrItemMenuSelect)
                End If

            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateFrom.Validated
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        ' On leaving a picker, the "Received CCPs" node is selected and the date is re-read, but
        ' no reload is started here.
        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")
        Try

            If Not dtp.Value Is Nothing Then
                mdteDateFrom = CDate(dtp.Value)
            Else
                mdteDateFrom = CalnoRixConstant.MinDate
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateTo.Validated
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        tviewCCP.SelectedNode = tviewCCP.Nodes("Received CCPs")
        Try

            If Not dtp.Value Is Nothing Then
                mdteDateTo = CDate(dtp.Value)
            Else
                mdteDateTo = CalnoRixConstant.MinDate
            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpDateTo.ValueChanged
        Dim dtp As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)

        Try
            'add codes to enforce from <= to
            If Not dtp.Value Is Nothing Then
                dtpDateFrom.MaxDate = dtpDateTo.Value
                mdteDateTo = CDate(dtp.Value)
            Else
                dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime
                mdteDateTo = CalnoRixConstant.MinDate
            End If

            If mbolLoaded = True Then
                If mstrItemMenuSelect = "Received CCPs" Then
                    tviewCCP_Select(mstrItemMenuSelect)
                Else
                    mstrItemMenuSelect = "COODCI - Permit"
                    tviewCCP_Select(mstrItemMenuSelect)
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub MnuPrintPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuPrintPreview.Click

        dgvCCPList_DoubleClick(PrintPreviewToolStripMenuItem, EventArgs.Empty)

    End Sub

    Private Sub MnuPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuPrint.Click

        PrintToolStripMenuItem_Click(PrintToolStripMenuItem, EventArgs.Empty)

    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuClose.Click

        Me.Close()

    End Sub

    Private Sub dgvCCPList_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.CellMouseClick

        ' Clicks on header cells (index -1) are ignored.
        If e.RowIndex = -1 Then Exit Sub
        If e.ColumnIndex = -1 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The selection moves to the clicked cell only when one row is selected, so a
            ' multi-row selection survives for the bulk menu actions.
            If dgvCCPList.SelectedRows.Count = 1 Then
                dgvCCPList.CurrentCell = dgvCCPList(e.ColumnIndex, e.RowIndex)
                dgvCCPList.CurrentCell.Selected = True
            End If
            Dim menuLoc As Point = dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            ' e.X and e.Y are relative to the cell, so they are added to the cell's origin to
            ' place the menu at the pointer.
            menuLoc.X += e.X : menuLoc.Y += e.Y
            ContextMenustrip1.Show(dgvCCPList, menuLoc)
        End If


    End Sub


    'Find Button
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim rowIndex As Integer = 0
        Dim colIndex As Integer = 0
        Dim found As Boolean = False
        Dim r1 As Integer = -1


        mTotRowCount = 0

        Try
            If Len(tspFind.Text.ToString) > 0 Then

                If strOldValue Is Nothing Or Len(strOldValue) = 0 Then
                    strOldValue = tspFind.Text
                    Array.Clear(FoundIndex, 0, 2000)
                End If

                ' CompareTo returns a negative, zero or positive value, so this branch runs on
                ' every search. The list is reloaded and the found-row state is reset each time.
                If strOldValue.CompareTo(tspFind.Text) = 1 Or strOldValue.CompareTo(tspFind.Text) < 0 Or strOldValue.CompareTo(tspFind.Text) = 0 Then
                    All_Load_List_Choices()
                    ' Me.rowIndex is the form field used as the write cursor into FoundIndex. The
                    ' unqualified rowIndex below is the local row loop counter.
                    Me.rowIndex = 0
                    Me.IntCounter = 0

                    Array.Clear(FoundIndex, 0, 2000) 'clear the array data
                End If

                While rowIndex < dgvCCPList.Rows.Count

                    dgvCCPList.Rows(rowIndex).DefaultCellStyle.BackColor = Color.White
                    colIndex = 0
                    While colIndex < dgvCCPList.Rows(rowIndex).Cells.Count
                        Dim cell As DataGridViewCell = dgvCCPList.Rows(rowIndex).Cells(colIndex)


                        ' DBNull and Nothing cells are skipped before ToString. Contains is a
                        ' case-sensitive match.
                        If (Not cell.Value Is System.DBNull.Value) = True Then
                            If Not cell.Value Is Nothing Then
                                If cell.Value.ToString.Contains(tspFind.Text) Then
                                    cell.Style.BackColor = Color.BurlyWood

                                    found = True
                                    ' Set the current cell to the one found.
                                    dgvCCPList.CurrentCell = dgvCCPList.Rows(rowIndex).Cells(colIndex)
                                    dgvCCPList.CurrentCell.Selected = True

                                    ' r1 holds the last matched row, so several matching cells in
                                    ' one row add only one FoundIndex entry and one count.
                                    If r1 <> rowIndex Then
                                        Me.rowIndex = Me.rowIndex + 1
                                        ' The cursor is incremented before the store, so matches
                                        ' are kept from slot 1 upward and slot 0 is left as
                                        ' cleared.
                                        FoundIndex(Me.rowIndex) = rowIndex
                                        mTotRowCount = mTotRowCount + 1
                                    End If

                                    r1 = rowIndex

                                End If
                            End If


                        End If

                        colIndex += 1
                    End While

                    rowIndex += 1

                End While

                ' With no match, the search state is reset so the next search starts clean.
                If found = False Then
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
            MessageBox.Show("TradEConnect Error at COO_CCP Search: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub


    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click

        Try

            ' IntCounter walks FoundIndex from slot 1. Moving the binding source position moves
            ' the grid's current row.
            IntCounter = IntCounter + 1
            Dim r As Integer = FoundIndex(Me.IntCounter)

            mbsCCP.Position = r
            mTotRowCount = mTotRowCount - 1

            ' Once every counted match has been visited, the walk restarts from the first slot.
            If mTotRowCount = 0 Then
                IntCounter = 0
                mTotRowCount = rowIndex
            End If

        Catch ex As Exception

        End Try

    End Sub

    Public Function InitializeArray() As Integer
        Dim i As Integer = 0
        ' This zeroes slots 0 to 1999, the same range the search clears.
        For i = 0 To 1999
            FoundIndex(i) = 0
        Next
        Return FoundIndex(i)
    End Function

    Private Sub PermitExportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PermitExportToolStripMenuItem.Click
        Dim i As Integer = 0
        Dim rowIndex As Integer = 0
        Dim strMessType As String = ""

        Dim strParentFolder As String
        Dim strCRno As String = ""
        Dim intY As Integer
        Dim objCerOfOrigin As QuareVel.UC.CertificateOfOrigin
        Dim objReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument 'Crystal Report
        Dim strFileName As String
        Dim strCRFileName As String


        strCRno = ""
        strCRFileName = ""
        strParentFolder = "C:\CCP\" ' Change PATH Here

        'Create file directory.
        If Not System.IO.Directory.Exists("C:\CCP") Then System.IO.Directory.CreateDirectory("C:\CCP") ' Change PATH Here

        SaveFileDialog1.InitialDirectory = strParentFolder

        Try
            intY = dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            ' The progress bar takes one step per selected row.
            ToolStripProgressBar1.Maximum = intY
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0

            For i = 0 To intY - 1
                ' Selected rows are read by position. The CR number comes from column 0 and the
                ' message type from column 2 by formatted value.
                rowIndex = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows.Item(i))
                strMessType = dgvCCPList.Rows(rowIndex).Cells(2).FormattedValue.ToString.Trim
                strCRno = dgvCCPList.Rows(rowIndex).Cells(0).FormattedValue.ToString.Trim
                dgvCCPList.SelectedRows.Item(i).Selected = True

                ' Only COODCI rows are exported. Rows of any other type are skipped but still
                ' advance the progress bar.
                Select Case strMessType
                    Case "COODCI"
                        objCerOfOrigin = New QuareVel.UC.CertificateOfOrigin
                        Dim dfdCCP As New CrystalDecisions.Shared.DiskFileDestinationOptions
                        strFileName = ""

                        With SaveFileDialog1
                            .InitialDirectory = strParentFolder
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = strCRno
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                            ' The dialog is never shown, so the file is always the fixed folder
                            ' plus the CR number plus ".rtf". The dialog properties only carry the
                            ' name.
                            strFileName = strParentFolder & SaveFileDialog1.FileName & ".rtf"

                            objReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                            objCerOfOrigin.LoadRecord(strCRno, mstrCRNumber, mstrUserID)
                            WriteNewTradeNetDeclarationReport(objCerOfOrigin.Header, _
                                                                objCerOfOrigin.HeaderRemarks, _
                                                                New HeaderCustomsProcedureCodes, _
                                                                New Certificate, _
                                                                New Cargo, _
                                                                New CargoTransportEquipments, _
                                                                objCerOfOrigin.Transports, _
                                                                objCerOfOrigin.Parties, _
                                                                New Licences, _
                                                                objCerOfOrigin.SupportingDocRefs, _
                                                                New Invoices, _
                                                                objCerOfOrigin.Items, _
                                                                objCerOfOrigin.Summary, _
                                                                New Permit)

                            objReportDocument.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CertificateReceipt.rpt")
                            If objReportDocument.IsLoaded = True Then

                                strCRFileName = System.IO.Path.GetExtension(strFileName)
                                dfdCCP = New CrystalDecisions.Shared.DiskFileDestinationOptions With {.DiskFileName = strFileName}
                                With objReportDocument.ExportOptions
                                    .DestinationOptions = dfdCCP
                                    .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                    .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText 'Export Format Changed to RichText
                                End With
                                Try
                                    objReportDocument.Export()
                                Catch ex As Exception
                                    MessageBox.Show("TradeConnect Export Error: " & ex.Message, "Export Permit - COODCI", MessageBoxButtons.OK)
                                    ' An export failure skips the remaining rows and the success
                                    ' message. Files already exported stay in the folder.
                                    GoTo ExitNow
                                Finally
                                    objReportDocument.Close()
                                    objReportDocument.Dispose()
                                End Try
                            End If
                        End With
                End Select


                ToolStripProgressBar1.PerformStep()
            Next

            ToolStripProgressBar1.Visible = False

            MessageBox.Show("Permit Export successfully to C:\CCP\ folder.", "Export Permit - COODCI", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at COODCI_CCP Export: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

ExitNow:
        ToolStripProgressBar1.Visible = False

    End Sub

    Private Sub EmailPermitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EmailPermitToolStripMenuItem.Click
        Dim i As Integer = 0
        Dim rowIndex As Integer = 0
        Dim Counter As Integer = 0
        Dim strMessType As String = ""

        Dim strFullPath As String
        Dim strParentFolder As String
        Dim strCRno As String = ""
        Dim objCerOfOrigin As QuareVel.UC.CertificateOfOrigin
        Dim objReportDocument As CrystalDecisions.CrystalReports.Engine.ReportDocument 'Crystal Report
        Dim strFileName As String
        Dim strCRFileName As String
        Dim intRows As Integer
        Dim objrcw As DataGridViewRow

        strCRno = ""
        strCRFileName = ""
        strParentFolder = "C:\CCP\" ' Change PATH Here

        'Create file directory.
        If Not System.IO.Directory.Exists("C:\CCP") Then System.IO.Directory.CreateDirectory("C:\CCP") ' Change PATH Here

        Try
        Catch ex As Exception

        End Try

        Try
            If Not mbsCCP Is Nothing Then
                If Not mbsCCP.Current Is Nothing Then

                    intRows = dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)
                    ' E-mail handles exactly one record, so i stays 0 and the For Each below runs
                    ' at most once.
                    If intRows > 1 Then
                        MessageBox.Show("Please select only 1 record.", "E-mail COODCI Permit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    rowIndex = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows.Item(i))
                    strMessType = dgvCCPList.Rows(rowIndex).Cells(2).FormattedValue.ToString()
                    strCRno = dgvCCPList.Rows(rowIndex).Cells(0).FormattedValue.ToString()
                    dgvCCPList.SelectedRows.Item(i).Selected = True

                    Select Case strMessType
                        Case "COODCI"
                            objCerOfOrigin = New QuareVel.UC.CertificateOfOrigin
                            Dim dfdCCP As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            strFileName = ""
                            strFullPath = ""

                            Me.Cursor = Cursors.WaitCursor

                            With SaveFileDialog1
                                .InitialDirectory = strParentFolder
                                .DereferenceLinks = False
                                .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                .DefaultExt = "*.rtf"
                                .AddExtension = True
                                .FilterIndex = 1
                                .RestoreDirectory = True
                                .FileName = strCRno
                                .OverwritePrompt = True
                                .SupportMultiDottedExtensions = True
                                strFileName = strParentFolder & SaveFileDialog1.FileName & ".rtf"

                                For Each objrcw In dgvCCPList.SelectedRows
                                    Counter = Counter + 1
                                    objReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                                    objCerOfOrigin.LoadRecord(strCRno, mstrCRNumber, mstrUserID)
                                    WriteNewTradeNetDeclarationReport(objCerOfOrigin.Header, _
                                                                        objCerOfOrigin.HeaderRemarks, _
                                                                        New HeaderCustomsProcedureCodes, _
                                                                        New Certificate, _
                                                                        New Cargo, _
                                                                        New CargoTransportEquipments, _
                                                                        objCerOfOrigin.Transports, _
                                                                        objCerOfOrigin.Parties, _
                                                                        New Licences, _
                                                                        objCerOfOrigin.SupportingDocRefs, _
                                                                        New Invoices, _
                                                                        objCerOfOrigin.Items, _
                                                                        objCerOfOrigin.Summary, _
                                                                        New Permit)

                                    objReportDocument.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CertificateReceipt.rpt")
                                    If objReportDocument.IsLoaded = True Then

                                        strCRFileName = System.IO.Path.GetExtension(strFileName)
                                        dfdCCP = New CrystalDecisions.Shared.DiskFileDestinationOptions With {.DiskFileName = strFileName}
                                        With objReportDocument.ExportOptions
                                            .DestinationOptions = dfdCCP
                                            .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                            .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText 'Export Format Changed to RichText
                                        End With
                                        Try
                                            objReportDocument.Export()
                                        Catch ex As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show("TradeConnect Export Error: " & ex.Message, "E-mail COODCI Permit", MessageBoxButtons.OK)
                                            GoTo ExitNow
                                        Finally
                                            objReportDocument.Close()
                                            objReportDocument.Dispose()
                                        End Try
                                    End If
                                Next
                                Try
                                    ' The subject carries the file name escaped for a mailto URL.
                                    ' The body is left empty.
                                    Dim strURL As String = "mailto:?subject=Emailing Permit : " & Uri.EscapeDataString(SaveFileDialog1.FileName) & "&Body="
                                    Process.Start(strURL)
                                    ' SendKeys goes to whichever window has focus. The attach
                                    ' keystrokes reach the mail client only if its compose window
                                    ' is active after this one-second wait.
                                    Thread.Sleep(1000)

                                    'Send Keys to Outlook
                                    SendKeys.Send("%ia" & strFileName & "{TAB}{TAB}{ENTER}")
                                Catch ex As Exception
                                    Me.Cursor = Cursors.Default

                                    MessageBox.Show("Please check Outlook email configuration.", "E-mail COODCI Permit", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    GoTo ExitNow
                                End Try

                            End With

                    End Select

                    ' This clears the selection, so the next date change reloads the "COODCI -
                    ' Permit" list.
                    mstrItemMenuSelect = Nothing
                    Me.Cursor = Cursors.Default '2011 10 24
                End If
            End If


        Catch ex As Exception
            Me.Cursor = Cursors.Default '2011 10 24
            MessageBox.Show("TradEConnect Error at COODCI_CCP E-mail: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try


' Normal completion also falls through to here, so the wait cursor is reset on every path.
ExitNow:
        Me.Cursor = Cursors.Default '2011 10 24
    End Sub


#End Region

End Class
